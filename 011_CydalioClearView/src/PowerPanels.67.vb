' Converts page measurements between printer hundredths of an inch and the current region's unit
' (millimetres if metric, otherwise inches). It also applies ribbon paper-size and orientation
' choices to CVPageSettings.
Imports System.Globalization
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Utilities
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Solutions.SocialListening
Imports Cydalio.Solutions
Imports System.DirectoryServices
Imports System.Drawing.Text
Imports System.Data.SqlClient
Imports Lormetro
Imports Lormetro.Core.Diagnostics

Partial Public Class PowerPanels

    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents


#Region "OnPageSetup------------------------------------------------------------------"
    Private Function ConvertToLocaleMeasureSystem(ByVal MyValueInInches As Double) As Decimal
        ' Metric: the input is taken as display units (hundredths of an inch) and turned into
        ' millimetres rounded to two places, e.g. 100 becomes 2540 hundredths of a millimetre,
        ' then 25.4. Otherwise it simply becomes inches, e.g. 100 becomes 1.00.
        If RegionInfo.CurrentRegion.IsMetric Then Return Decimal.Round(CDec(PrinterUnitConvert.Convert(MyValueInInches, PrinterUnit.Display, PrinterUnit.HundredthsOfAMillimeter) * 0.01), 2)
        Return CDec(MyValueInInches * 0.01)
    End Function

    Private Function ConvertToHundertsOfInches(ByVal MyValue As Double) As Integer
        If RegionInfo.CurrentRegion.IsMetric Then
            ' Inverse of ConvertToLocaleMeasureSystem: millimetres go through the
            ' hundredths-of-a-millimetre conversion and are scaled by 100, e.g. 25.4 becomes 0.254
            ' hundredths of a millimetre, then 0.01, then 1 after scaling. The final CInt rounds
            ' to the nearest integer, with ties going to the even number.
            Return CInt(Decimal.Round(CDec(PrinterUnitConvert.Convert(MyValue, PrinterUnit.HundredthsOfAMillimeter, PrinterUnit.Display) * 100), 2))
        End If
        Return CInt(MyValue * 100)
    End Function

    Private Sub OnPaperSizeChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' The exact type is compared, so a subclass of RibbonToggleButton is ignored.
        If MySender Is Nothing OrElse MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then Exit Sub
        Dim MyButton As C1.Win.C1Ribbon.RibbonToggleButton = DirectCast(MySender, C1.Win.C1Ribbon.RibbonToggleButton)
        ' Only buttons whose Tag holds a CVPaperSize change the paper size. Any other sender or
        ' tag leaves the settings untouched.
        If MyButton.Tag Is Nothing OrElse MyButton.Tag.GetType IsNot GetType(CVPaperSize) Then Exit Sub
        Me.CVPageSettings.PaperSize = DirectCast(MyButton.Tag, CVPaperSize).PaperSize
    End Sub

    Private Sub OnRBOrientation(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RBPortrait.Click, RBLandscape.Click
        If MySender Is Nothing Then Exit Sub
        Dim MyIsLandscape As Boolean = True
        ' MyIsLandscape is always True, so each test just checks which button raised the event. A
        ' different sender leaves Landscape unchanged.
        If MyIsLandscape = (MySender Is rbPortrait) Then
            Me.CVPageSettings.Landscape = False
        ElseIf MyIsLandscape = (MySender Is rbLandScape) Then
            Me.CVPageSettings.Landscape = True
        End If
        ' Both buttons are re-synced from the setting, so exactly one of them shows as pressed.
        rbPortrait.Pressed = Not Me.CVPageSettings.Landscape
        rbLandScape.Pressed = Me.CVPageSettings.Landscape
    End Sub

#End Region

End Class
