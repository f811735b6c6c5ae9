' Declares an empty public class in the Strings namespace.
Namespace Strings
Public Class HTMLHelper

End Class
End Namespace
