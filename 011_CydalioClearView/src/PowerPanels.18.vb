' Ribbon handlers for the low area of the distribution analysis. One keeps the five segment-count
' toggle buttons mutually exclusive, and the other reacts to the low-area colour picker. Both
' compare the picked value with the one the distribution analysis currently holds. Only when the
' two differ do they call InitialiseDistribution and then RefreshDistributionAnalysis, and nothing
' happens when no distribution analysis is available.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL

Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region "Low Area Menus"

    Private Sub OnLowAreaSegments(MySender As Object, e As EventArgs)
        Dim SelectedSegments As Integer
        Dim FireEvent As Boolean
        Dim DistAnalysis As IDistributionAnalysis

        ' A call with no sender returns before any button state is touched.
        If MySender Is Nothing Then Exit Sub

        FireEvent = False
        SelectedSegments = 5

        ' All five buttons are cleared first so that exactly one ends up pressed below.
        RTBLowAreaSegments_5.Pressed = False
        RTBLowAreaSegments_10.Pressed = False
        RTBLowAreaSegments_15.Pressed = False
        RTBLowAreaSegments_20.Pressed = False
        RTBLowAreaSegments_25.Pressed = False

        ' An unrecognised sender leaves FireEvent False and SelectedSegments at 5, so the 5 button
        ' becomes pressed without any refresh.
        Select Case True
            Case MySender Is RTBLowAreaSegments_5
                FireEvent = True
                SelectedSegments = 5
            Case MySender Is RTBLowAreaSegments_10
                FireEvent = True
                SelectedSegments = 10
            Case MySender Is RTBLowAreaSegments_15
                FireEvent = True
                SelectedSegments = 15
            Case MySender Is RTBLowAreaSegments_20
                FireEvent = True
                SelectedSegments = 20
            Case MySender Is RTBLowAreaSegments_25
                FireEvent = True
                SelectedSegments = 25
        End Select

        ' For example, a click on the 15 button sets SelectedSegments to 15, so only that button
        ' is pressed again, even if it was already pressed.
        RTBLowAreaSegments_5.Pressed = (SelectedSegments = 5)
        RTBLowAreaSegments_10.Pressed = (SelectedSegments = 10)
        RTBLowAreaSegments_15.Pressed = (SelectedSegments = 15)
        RTBLowAreaSegments_20.Pressed = (SelectedSegments = 20)
        RTBLowAreaSegments_25.Pressed = (SelectedSegments = 25)

        If FireEvent Then
            DistAnalysis = CType(Me.DistributionAnalysis, IDistributionAnalysis)
            If DistAnalysis Is Nothing Then Exit Sub

            'Exit if nothing is changed
            If DistAnalysis.LowSegments <> SelectedSegments Then
                ' With LowSegments at 10 and a click on 20, the analysis is reinitialised and then
                ' refreshed; a click on the count already in use stops before either call.
                Me.InitialiseDistribution()
                Me.RefreshDistributionAnalysis()
            End If
        End If
    End Sub

    Private Sub OnLowAreaColorChanged(MySender As Object, e As EventArgs)
        Dim DistAnalysis As IDistributionAnalysis
        Dim mrcMap As System.Drawing.Color
        Dim FireEvent As Boolean

        ' Colour changes raised while mvarFirstPass is set are ignored entirely.
        If mvarFirstPass Then Exit Sub

        DistAnalysis = CType(Me.DistributionAnalysis, IDistributionAnalysis)
        If DistAnalysis Is Nothing Then Exit Sub
        mrcMap = DistAnalysis.LowColor
        ' Color.Equals also compares whether a colour is named, so the same ARGB value coming from
        ' a named and an unnamed colour still counts as a change.
        FireEvent = Not mrcMap.Equals(RCPLowAreaColor.Color)
        If FireEvent Then
            Me.InitialiseDistribution()
            Me.RefreshDistributionAnalysis()
        End If
    End Sub
#End Region

End Class
