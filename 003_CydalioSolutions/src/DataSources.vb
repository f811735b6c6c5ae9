''' <summary>
''' Keeps a list of DataSource items keyed by DataSourceID, compared without regard to case. Add
''' appends only when CheckingExistingItem finds no match, and its duplicate branch relies on the
''' Item indexer finding that same stored item. ItembyName searches by DisplayName instead.
''' </summary>
Public Class DataSources
    Inherits List(Of Cydalio.Solutions.DataSource)

    Private mvarTag As Object

    Public Function Add(ByVal MyCategory As DataSource) As Integer
        Dim i As Integer
        Dim myAddflag As Boolean
        ' Because keys are compared case-insensitively, adding "abc" after "ABC" inserts nothing.
        myAddflag = Not Me.CheckingExistingItem(MyCategory.DataSourceID)
        If myAddflag = True Then
            Me.Insert(Me.Count, MyCategory)
            ' Inserting at Count appends, so with two items already stored the new index is 2.
            i = Me.Count - 1
        Else
            ' On a duplicate ID the index is that of the stored item with that ID.
            i = IndexOf(Item(MyCategory.DataSourceID))
        End If
        Return i
    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim MyMessage As DataSource
        Dim myreturnstring As Boolean
        If Me.Count <= 0 Then
            Return False
        Else
            For Each MyMessage In Me
                ' Both sides are upper-cased, and the scan stops at the first match.
                If MyMessage.DataSourceID.ToUpper.Equals(Key.ToUpper) = True Then
                    myreturnstring = True
                    Exit For
                End If
            Next
        End If
        Return myreturnstring
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As DataSource
        Get
            Dim MyMessage As DataSource
            Dim IsExist As Boolean
            If Me.Count <= 0 Then
                Return Nothing
            End If
            For Each MyMessage In Me
                IsExist = MyMessage.DataSourceID.ToUpper.Equals(Mykey.ToUpper)
                If IsExist = True Then
                    Return MyMessage
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ItembyName(ByVal Mykey As String) As DataSource
        Get
            Dim MyMessage As DataSource
            Dim IsExist As Boolean
            If Me.Count <= 0 Then
                Return Nothing
            End If
            For Each MyMessage In Me
                ' The first item whose DisplayName matches, ignoring case, wins; later items with
                ' the same name are never returned.
                IsExist = MyMessage.DisplayName.ToUpper.Equals(Mykey.ToUpper)
                If IsExist = True Then
                    Return MyMessage
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Property Tag() As Object
        Get
            Tag = mvarTag
        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property

End Class
