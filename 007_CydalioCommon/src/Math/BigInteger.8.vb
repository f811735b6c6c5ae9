Namespace Math
Partial Public Class BigInteger

End Class
End Namespace
