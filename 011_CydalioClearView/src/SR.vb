''' <summary>
''' The status and menu texts the solution explorer shows (SR.Connecting, SR.Panels...).
''' </summary>
Friend NotInheritable Class SR
    Friend Const Panels As String = "Panels"
    Friend Const Connecting As String = "Connecting"
    Friend Const Disconnecting As String = "Disconnecting"
    Friend Const ApplyingChanges As String = "Applying changes"
    Friend Const Loading As String = "Loading"
    Friend Const Searching As String = "Searching"
End Class
