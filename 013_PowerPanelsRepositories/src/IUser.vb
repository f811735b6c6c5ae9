''' <summary>
''' Describes a user identified by GUID, with logon name, logon count and group.
''' </summary>
Public Interface IUser
    ReadOnly Property UserGUID() As Guid
    Property LogonName() As String
    Property TotalLogons() As Integer
    ReadOnly Property UserGroup() As UserGroup
End Interface
