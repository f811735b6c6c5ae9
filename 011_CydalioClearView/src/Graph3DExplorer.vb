''' <summary>
''' Declares a public class with no members of its own here.
''' </summary>
Public Class Graph3DExplorer

End Class
