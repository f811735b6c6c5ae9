' Keeps an ordered list of pivot graph settings looked up by ItemName, ignoring case by
' upper-casing both names. Add appends a setting and can refuse a duplicate name,
' CheckingExistingItem tests whether a name is present, and the string indexer returns the first
' setting with that name or Nothing.
Namespace Graph
Public Class PivotGraphSettings
    Inherits List(Of PivotGraphSetting)

    ''' <summary>
    ''' Returns the setting's position: the new last index when it is appended, or the index of the
    ''' existing same-named setting when MyCheckUniqueName is True, so adding "SALES" to a list
    ''' holding "Sales" at 0 adds nothing and returns 0.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As PivotGraphSetting, ByVal MyCheckUniqueName As Boolean) As Integer
        Dim index As Integer
        If MyCheckUniqueName Then
            If Not Me.CheckingExistingItem(MyCategory) Then
                ' Inserting at Count appends, so Count - 1 is the new item's index.
                Me.Insert(Me.Count, MyCategory)
                index = Me.Count - 1
            Else
                ' Nothing is added here; the index is that of the setting with the same name.
                index = Me.IndexOf(Me(MyCategory.ItemName))
            End If
        Else
            Me.Insert(Me.Count, MyCategory)
            index = Me.Count - 1
        End If
        Return index
    End Function

    ''' <summary>
    ''' Same name test as the public String overload, but takes the name from the given setting.
    ''' </summary>
    Private Function CheckingExistingItem(ByVal MyCategory As PivotGraphSetting) As Boolean
        Dim flag As Boolean
        If Me.Count <= 0 Then
            flag = False
        Else
            Dim enumerator As List(Of PivotGraphSetting).Enumerator = Me.GetEnumerator
            Do While enumerator.MoveNext
                Dim current As PivotGraphSetting = enumerator.Current
                ' A Nothing ItemName on either side throws when ToUpper is called.
                Dim flag2 As Boolean = current.ItemName.ToUpper.Equals(MyCategory.ItemName.ToUpper)
                If flag2 Then
                    Return True
                End If
            Loop
            flag = False
        End If
        Return flag
    End Function

    Public Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim flag As Boolean
        If Me.Count <= 0 Then
            flag = False
        Else
            Dim enumerator As List(Of PivotGraphSetting).Enumerator = Me.GetEnumerator
            Do While enumerator.MoveNext
                Dim current As PivotGraphSetting = enumerator.Current
                Dim flag2 As Boolean = current.ItemName.ToUpper.Equals(Key.ToUpper)
                If flag2 Then
                    Return True
                End If
            Loop
            flag = False
        End If
        Return flag
    End Function

    ''' <summary>
    ''' Returns the first setting whose ItemName matches Mykey, ignoring case, or Nothing when none
    ''' matches or the list is empty.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotGraphSetting
        Get
            If Me.Count <= 0 Then
                Return Nothing
            End If
            Dim enumerator As List(Of PivotGraphSetting).Enumerator = Me.GetEnumerator
            Do While enumerator.MoveNext
                Dim current As PivotGraphSetting = enumerator.Current
                Dim flag As Boolean = current.ItemName.ToUpper.Equals(Mykey.ToUpper)
                If flag Then
                    Return current
                End If
            Loop
            Return Nothing
        End Get
    End Property

End Class
End Namespace
