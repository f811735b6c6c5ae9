''' <summary>
''' Describes one user's password change, with a changed flag and extra payload.
''' </summary>
Public Interface IPassword
    Property Changed As Boolean
    Property Username As String
    Property OldPassword As String
    Property NewPassword As String
    Property ExtraData As Object
End Interface
