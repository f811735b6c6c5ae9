' Part of the ribbon designer form that opens the product's online help page in the system's
' default browser when the help menu item is clicked.
Imports Microsoft.Win32
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Report

Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.DBServer
Imports C1.Win.C1Ribbon
Imports ChartGallery2
Imports Cydalio.Win.Connection
Imports Cydalio.Solutions
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Common.ISuperToolTip
    Implements Common.ILicense
    Implements Common.IColorSchema
    Implements IDesignOlapReport
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Solutions.IQueryHistory
    Implements Common.IImageList

    Private Sub MenuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Passing a web address to Process.Start hands it to the shell, which opens the
            ' registered browser; any failure is caught and ignored, so the click then does
            ' nothing.
            Process.Start("http://www.producthelp.example/help/mdxdesigner")
        Catch ex As Exception
        End Try
    End Sub

End Class
