' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.16.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Schema
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Server
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection

Partial Public Class PowerWindow

    ''' <summary>
    ''' Handles the Reference Point choice. It maps the sender button to a BalanceValueTypeEnum and
    ''' leaves only that button checked. When the active analysis' CurrentStatisticsValueType
    ''' differs from the new value, it reforms the active pivot table and then refreshes the active
    ''' document.
    ''' </summary>
    Private Sub OnDistrbutionParametersChanged(ByVal MySender As Object, ByVal e As EventArgs)

        Dim myDistributionAnalysis As IDistributionAnalysis
        Dim enuNewBalance As Cydalio.Common.Math.Statistics.BalanceValueTypeEnum
        Dim blnFound As Boolean

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' If the sender matches no button, blnFound stays False. Mean then stays selected, so the
        ' Mean button is checked again and nothing is recomputed.
        blnFound = False
        enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Mean

        ' All fourteen buttons are cleared here, then each is set again from enuNewBalance below.
        ' Because each enum value belongs to exactly one button, exactly one ends up checked.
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

        ' Select Case True with Is picks the first button whose reference equals the sender. For
        ' example, clicking "Average + StdDev" selects AverageAndAndStdDev.
        Select Case True
            Case MySender Is RBParameters_Mean
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Mean
                blnFound = True
            Case MySender Is RBParameters_Median
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Median
                blnFound = True
            Case MySender Is RBParameters_0315_Average
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Avg0_3_15
                blnFound = True
            Case MySender Is RBParameters_1685_Average
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Avg16_8_85
                blnFound = True
            Case MySender Is RBParameters_005_Average
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Avg0_5
                blnFound = True
            Case MySender Is RBParameters_195Average
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Avg19_5
                blnFound = True
            Case MySender Is RBParameters_Average_STdDev
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AverageAndStdDev
                blnFound = True
            Case MySender Is RBParameters_Average_And_StdDev
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AverageAndAndStdDev
                blnFound = True
            Case MySender Is RBParameters_Average_3_StdDev
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AverageAndStdDev3
                blnFound = True
            Case MySender Is RBParameters_Average_And_3_StdDev
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AverageAndAndStdDev3
                blnFound = True
            Case MySender Is RBParameters_20_Maximum
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Top20
                blnFound = True
            Case MySender Is RBParameters_40_Maximum
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Top40
                blnFound = True
            Case MySender Is RBParameters_60_Maximum
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Top60
                blnFound = True
            Case MySender Is RBParameters_80_Maximum
                enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Top80
                blnFound = True
        End Select

        ' Each button is checked only when enuNewBalance equals its own enum value.
        RBParameters_Mean.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Mean)
        RBParameters_Median.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Median)
        RBParameters_0315_Average.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Avg0_3_15)
        RBParameters_1685_Average.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Avg16_8_85)
        RBParameters_005_Average.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Avg0_5)
        RBParameters_195Average.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Avg19_5)

        RBParameters_Average_STdDev.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AverageAndStdDev)
        RBParameters_Average_And_StdDev.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AverageAndAndStdDev)
        RBParameters_Average_3_StdDev.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AverageAndStdDev3)
        RBParameters_Average_And_3_StdDev.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.AverageAndAndStdDev3)

        RBParameters_20_Maximum.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Top20)
        RBParameters_40_Maximum.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Top40)
        RBParameters_60_Maximum.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Top60)
        RBParameters_80_Maximum.Checked = (enuNewBalance = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Top80)

        ' Only a recognised sender goes on to touch the analysis.
        If blnFound Then

            'Get the active distribution analysis

            myDistributionAnalysis = ActiveDistributionAnalysis()
            ' With no active analysis, the buttons have already been updated but nothing is
            ' reformed or refreshed.
            If myDistributionAnalysis Is Nothing Then
                Exit Sub
            End If

            'Check whether the value type has changed, otherwise do nothing

            If myDistributionAnalysis.CurrentStatisticsValueType <> enuNewBalance Then

                'Then reform
                ReformActivePivotTable()

                ' The pivot table is reformed before the document is refreshed. Both happen only
                ' when the type changed, so picking Median while Median is current does nothing.
                RefreshActiveDocument()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Handles the reference color picker. It reforms the active pivot table when the analysis'
    ''' ReferenceColor differs from the picker's Color. It then refreshes the active document
    ''' whenever an active analysis exists.
    ''' </summary>
    Private Sub OnReferenceColorChanged(ByVal MySender As Object, ByVal e As EventArgs)

        Dim myDistributionAnalysis As IDistributionAnalysis
        Dim clrReferenceColor As Color

        ' While mvarFirstPass is set, color changes are ignored entirely.
        If mvarFirstPass Then
            Exit Sub
        End If

        If MySender Is Nothing Then
            Exit Sub
        End If

        'Get the active distribution analysis

        myDistributionAnalysis = ActiveDistributionAnalysis()
        If myDistributionAnalysis Is Nothing Then
            Exit Sub
        End If

        'Reform only when the reference color has changed

        clrReferenceColor = myDistributionAnalysis.ReferenceColor
        ' Color.Equals also compares known-color state. For example, a named Red against an
        ' ARGB-built red counts as a change and triggers a reform.
        If Not clrReferenceColor.Equals(RCPReferenceColor.Color) Then
            ReformActivePivotTable()
        End If

        ' Unlike the parameter handler, the refresh here runs even when the color is unchanged.
        RefreshActiveDocument()

    End Sub

End Class
