Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source

''' <summary>
''' Routines the program's forms share: their ribbon style and the sheet layouts that new reports
''' and dashboards start from; the main window is found in PPCommonRoutines.PowerPanel.
''' </summary>
Partial Module PPCommonRoutines

    ''' <summary>
    ''' The form style of a colour scheme: the 2007 and 2010 Office blue, silver and black.
    ''' </summary>
    Friend Function FormSkin(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum) As C1.Win.C1Ribbon.VisualStyle
        Select Case MyValue
            Case Cydalio.Common.Constants.ColorSchemaEnum.Blue : Return C1.Win.C1Ribbon.VisualStyle.Office2007Blue
            Case Cydalio.Common.Constants.ColorSchemaEnum.Silver : Return C1.Win.C1Ribbon.VisualStyle.Office2007Silver
            Case Cydalio.Common.Constants.ColorSchemaEnum.Black : Return C1.Win.C1Ribbon.VisualStyle.Office2007Black
            Case Cydalio.Common.Constants.ColorSchemaEnum.Blue2010 : Return C1.Win.C1Ribbon.VisualStyle.Office2010Blue
            Case Cydalio.Common.Constants.ColorSchemaEnum.Silver2010 : Return C1.Win.C1Ribbon.VisualStyle.Office2010Silver
            Case Cydalio.Common.Constants.ColorSchemaEnum.Black2010 : Return C1.Win.C1Ribbon.VisualStyle.Office2010Black
        End Select
        Return C1.Win.C1Ribbon.VisualStyle.Custom
    End Function

    ''' <summary>
    ''' One sheet laid out as MyLayout asks, with empty panels; MyTag is kept as the sheet's tag.
    ''' The two-group layouts make a dashboard sheet.
    ''' </summary>
    Friend Function GetReportSheetTypes(ByVal MyLayout As CVDashboardLayoutEnum, ByVal MyTag As Object) As ReportSheetTypes
        Dim MyGroups() As Integer
        Select Case MyLayout
            Case CVDashboardLayoutEnum.Dashboard1X1, CVDashboardLayoutEnum.RPT_LAYOUT_1X1 : MyGroups = {1, 1}
            Case CVDashboardLayoutEnum.Dashboard1X2, CVDashboardLayoutEnum.RPT_LAYOUT_1X2 : MyGroups = {1, 2}
            Case CVDashboardLayoutEnum.Dashboard2X1, CVDashboardLayoutEnum.RPT_LAYOUT_2X1 : MyGroups = {2, 1}
            Case CVDashboardLayoutEnum.Dashboard2X2, CVDashboardLayoutEnum.RPT_LAYOUT_4 : MyGroups = {2, 2}
            Case CVDashboardLayoutEnum.Dashboard2X3, CVDashboardLayoutEnum.RPT_LAYOUT_2X3 : MyGroups = {2, 3}
            Case CVDashboardLayoutEnum.Dashboard3X2, CVDashboardLayoutEnum.RPT_LAYOUT_3X2 : MyGroups = {3, 2}
            Case CVDashboardLayoutEnum.Dashboard3X3, CVDashboardLayoutEnum.RPT_LAYOUT_6 : MyGroups = {3, 3}
            Case Else : MyGroups = {1}
        End Select

        Dim MySheet As New ReportSheetType("Sheet", MyTag)
        If MyGroups.Length > 1 Then MySheet.Type = ReportSheetTypeEnum.DashBoard
        Dim MyPanel As Integer = 0
        For MyGroup As Integer = 0 To MyGroups.Length - 1
            Dim MyGroupType As New ReportGroupType("Group " & (MyGroup + 1))
            For i As Integer = 1 To MyGroups(MyGroup)
                MyPanel += 1
                MyGroupType.ReportPanelTypes.Add(New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Panel " & MyPanel))
            Next
            MySheet.ReportGroupTypes.Add(MyGroupType)
        Next

        Dim MySheets As New ReportSheetTypes
        MySheets.Add(MySheet)
        Return MySheets
    End Function

End Module
