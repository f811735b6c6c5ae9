' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Localization.Manager
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Commands.PivotTableCommands
Imports Cydalio.Common.Math
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Win.OLAP.Pivot
Imports Cydalio.Win.OLAP.Ribbons

Imports Cydalio.Common.Localization
Imports Cydalio.Olap.Data
Imports Cydalio.Winch.DataAnalysis

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList

#Region " I Localization "
    ''' <summary>
    ''' This part of the ribbon form reacts to the distribution-analysis controls. One handler turns
    ''' a clicked parameter button into a BalanceValueTypeEnum setting and keeps that button group
    ''' mutually exclusive. The other copies the reference color picker's color onto the active
    ''' pivot table. Both read ActivePivotTable as an IDistributionAnalysis and return early when it
    ''' is Nothing or already holds the new value. Otherwise they write the value, then call
    ''' RefreshData followed by UpdateUI.
    ''' </summary>
    Public Property Languages As Cydalio.Common.Constants.LanguageEnum Implements Cydalio.Common.ILocalization.Languages
#End Region


#Region " IDistributionAnalysisEvents Handlers "

    ''' <summary>
    ''' Shared handler for all fourteen parameter buttons; the sender alone tells which button was
    ''' clicked, so a Nothing sender ends it before any button is touched.
    ''' </summary>
    Private Sub OnDistrbutionParametersChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim blnChanged As Boolean, mvarSetting As BalanceValueTypeEnum, objPivot As IDistributionAnalysis

        If MySender Is Nothing Then Exit Sub

        blnChanged = False
        ' Average is the fallback: an unrecognised sender leaves only the Mean button checked
        ' after the re-check below, while blnChanged stays False so the pivot table is left alone.
        mvarSetting = BalanceValueTypeEnum.Average

        ' Every button is cleared first, so the group ends with exactly one checked button
        ' whatever state the clicked button toggled itself into.
        RBParameters_Mean.Checked = False
        RBParameters_Median.Checked = False
        RBParameters_0315_Average.Checked = False
        RBParameters_1685_Average.Checked = False
        RBParameters_005_Average.Checked = False
        RBParameters_195Average.Checked = False
        RBParameters_Average_STdDev.Checked = False
        RBParameters_Average_And_StdDev.Checked = False
        RBParameters_Average_3_StdDev.Checked = False
        RBParameters_Average_And_3_StdDev.Checked = False
        RBParameters_20_Maximum.Checked = False
        RBParameters_40_Maximum.Checked = False
        RBParameters_60_Maximum.Checked = False
        RBParameters_80_Maximum.Checked = False

        ' Select Case True tests each case in order and takes the first that is true; Is compares
        ' object references, not captions. Example: a click on RBParameters_Median sets Median and
        ' blnChanged True.
        Select Case True
            Case MySender Is RBParameters_Mean
                mvarSetting = BalanceValueTypeEnum.Average
                blnChanged = True
            Case MySender Is RBParameters_Median
                mvarSetting = BalanceValueTypeEnum.Median
                blnChanged = True
            Case MySender Is RBParameters_0315_Average
                mvarSetting = BalanceValueTypeEnum._0315_Average
                blnChanged = True
            Case MySender Is RBParameters_1685_Average
                mvarSetting = BalanceValueTypeEnum._1685_Average
                blnChanged = True
            Case MySender Is RBParameters_005_Average
                mvarSetting = BalanceValueTypeEnum._005_Average
                blnChanged = True
            Case MySender Is RBParameters_195Average
                mvarSetting = BalanceValueTypeEnum._195_Average
                blnChanged = True
            Case MySender Is RBParameters_Average_STdDev
                mvarSetting = BalanceValueTypeEnum.Average_StdDev
                blnChanged = True
            Case MySender Is RBParameters_Average_And_StdDev
                mvarSetting = BalanceValueTypeEnum.Average_AND_StdDev
                blnChanged = True
            Case MySender Is RBParameters_Average_3_StdDev
                mvarSetting = BalanceValueTypeEnum.Average_3_StdDev
                blnChanged = True
            Case MySender Is RBParameters_Average_And_3_StdDev
                mvarSetting = BalanceValueTypeEnum.Average_AND_3_StdDev
                blnChanged = True
            Case MySender Is RBParameters_20_Maximum
                mvarSetting = BalanceValueTypeEnum._20_Maximum
                blnChanged = True
            Case MySender Is RBParameters_40_Maximum
                mvarSetting = BalanceValueTypeEnum._40_Maximum
                blnChanged = True
            Case MySender Is RBParameters_60_Maximum
                mvarSetting = BalanceValueTypeEnum._60_Maximum
                blnChanged = True
            Case MySender Is RBParameters_80_Maximum
                mvarSetting = BalanceValueTypeEnum._80_Maximum
                blnChanged = True
        End Select

        ' Re-checks exactly one button from the chosen setting, e.g. Median leaves only
        ' RBParameters_Median checked and the other thirteen cleared.
        RBParameters_Mean.Checked = (mvarSetting = BalanceValueTypeEnum.Average)
        RBParameters_Median.Checked = (mvarSetting = BalanceValueTypeEnum.Median)
        RBParameters_0315_Average.Checked = (mvarSetting = BalanceValueTypeEnum._0315_Average)
        RBParameters_1685_Average.Checked = (mvarSetting = BalanceValueTypeEnum._1685_Average)
        RBParameters_005_Average.Checked = (mvarSetting = BalanceValueTypeEnum._005_Average)
        RBParameters_195Average.Checked = (mvarSetting = BalanceValueTypeEnum._195_Average)
        RBParameters_Average_STdDev.Checked = (mvarSetting = BalanceValueTypeEnum.Average_StdDev)
        RBParameters_Average_And_StdDev.Checked = (mvarSetting = BalanceValueTypeEnum.Average_AND_StdDev)
        RBParameters_Average_3_StdDev.Checked = (mvarSetting = BalanceValueTypeEnum.Average_3_StdDev)
        RBParameters_Average_And_3_StdDev.Checked = (mvarSetting = BalanceValueTypeEnum.Average_AND_3_StdDev)
        RBParameters_20_Maximum.Checked = (mvarSetting = BalanceValueTypeEnum._20_Maximum)
        RBParameters_40_Maximum.Checked = (mvarSetting = BalanceValueTypeEnum._40_Maximum)
        RBParameters_60_Maximum.Checked = (mvarSetting = BalanceValueTypeEnum._60_Maximum)
        RBParameters_80_Maximum.Checked = (mvarSetting = BalanceValueTypeEnum._80_Maximum)

        If blnChanged Then
            objPivot = ActivePivotTable
            If objPivot Is Nothing Then Exit Sub
            ' Clicking the button that already matches the pivot's criterion stops here, so no
            ' refresh is run for an unchanged setting.
            If objPivot.DistributionCriterium = mvarSetting Then Exit Sub
            objPivot.DistributionCriterium = mvarSetting
            ' The pivot's criterion is set before these calls, and data refresh runs before the UI
            ' update.
            RefreshData()
            UpdateUI()
        End If

    End Sub

#End Region


#Region " IPivotTableEvents "

    ''' <summary>
    ''' Handler for the reference color picker; it pushes RCPReferenceColor.Color into the active
    ''' pivot table's DistributionColor.
    ''' </summary>
    Private Sub OnReferenceColorChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim objPivot As IDistributionAnalysis, objColor As Color

        ' Ignored while mvarFirstPass is True, so color events raised during that phase never
        ' reach the pivot table or trigger a refresh.
        If mvarFirstPass Then Exit Sub
        If MySender Is Nothing Then Exit Sub

        objPivot = ActivePivotTable
        If objPivot Is Nothing Then Exit Sub

        objColor = objPivot.DistributionColor
        ' Color.Equals compares name and known-color state as well as ARGB, so Color.Red and
        ' Color.FromArgb(255, 0, 0) count as different and still cause a refresh.
        If objColor.Equals(RCPReferenceColor.Color) Then Exit Sub
        objPivot.DistributionColor = RCPReferenceColor.Color

        ' Refresh and UI update run only after the new color has been stored, in the same order as
        ' the parameter handler.
        RefreshData()
        UpdateUI()
    End Sub


#End Region

End Class
