' Declares an empty class that has no members or behaviour yet.
Namespace Olap.Data
    Public Class StaticCellSet

    End Class
End Namespace
