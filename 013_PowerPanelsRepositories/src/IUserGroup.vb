''' <summary>
''' Describes a user group identified by GUID, with an editable name.
''' </summary>
Public Interface IUserGroup
    ReadOnly Property GroupGUID() As Guid
    Property GroupName() As String
End Interface
