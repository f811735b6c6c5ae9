''' <summary>
''' Chooses integrated or standard logon; Registered shares Standard's value, 1.
''' </summary>
Public Enum UserLogonMode As Integer
    Integrated = 0
    Standard = 1
    Registered = Standard
End Enum
