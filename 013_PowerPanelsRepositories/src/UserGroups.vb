''' <summary>
''' Keeps a list of user groups looked up by GUID, either as text compared without regard to case or
''' as a Guid value. Each lookup is a linear scan. Add skips a group whose GUID is already present
''' and returns that entry's index instead, so adding through Add keeps one entry per GUID.
''' </summary>
Public Class UserGroups
    Inherits List(Of UserGroup)
    ''' <summary>
    ''' Returns Nothing when nothing matches; a Nothing key fails on ToUpper once the list has
    ''' items.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As UserGroup
        Get
            If Me.Count <= 0 Then Return Nothing
            For Each iUser As UserGroup In Me
                If (iUser.GroupGUID.ToString.ToUpper.Equals(Mykey.ToUpper)) Then
                    Return iUser
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ItemByGUID(ByVal Mykey As Guid) As UserGroup
        Get
            If Me.Count <= 0 Then Return Nothing
            For Each Result As UserGroup In Me
                If Result.GroupGUID.Equals(Mykey) Then Return Result
            Next
            Return Nothing
        End Get
    End Property

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count <= 0 Then Return False
        'Not Add Values and Exit if there are any data to be added yet
        For Each RSG As UserGroup In Me
            If RSG.GroupGUID.ToString.ToUpper.Equals(Key.ToUpper) Then Return True
        Next
        Return False
    End Function

    Public Overloads Function Add(ByVal MyCategory As UserGroup) As Integer
        Dim Myindex As Integer
        If Not Me.CheckingExistingItem(MyCategory.GroupGUID.ToString) Then
            ' Inserting at Count appends, so a list of 3 puts the new group at index 3, which is
            ' then returned.
            Me.Insert(Me.Count, MyCategory)
            Myindex = Me.Count - 1
        Else
            ' For a duplicate, this is the index of the group already stored, not of the argument.
            Myindex = Me.IndexOf(Me.ItemByGUID(MyCategory.GroupGUID))
        End If
        Return Myindex
    End Function
End Class
