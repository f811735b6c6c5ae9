' The licence edition of the window that opens the dialog, which 011's Solutions explorer hands
' over before showing it; no file holds it.
Partial Public Class DialogSelectDataSource

    Public Property License() As Cydalio.Common.Constants.LicenseEnum

End Class
