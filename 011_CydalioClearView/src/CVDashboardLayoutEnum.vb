Namespace Global.Cydalio.Win.OLAP.Source
    ''' <summary>
    ''' The layouts a new report or dashboard starts from (PPCommonRoutines.GetReportSheetTypes).
    ''' AxB is a sheet of two panel groups, of A and of B panels; the other layouts are one group
    ''' with one panel.
    ''' </summary>
    Public Enum CVDashboardLayoutEnum
        Undefined
        [Default]
        SingleSheet
        Spreadsheet
        csCVDashboardVertical
        Dashboard1X1
        Dashboard1X2
        Dashboard2X1
        Dashboard2X2
        Dashboard2X3
        Dashboard3X2
        Dashboard3X3
        RPT_LAYOUT_1X1
        RPT_LAYOUT_1X2
        RPT_LAYOUT_2X1
        RPT_LAYOUT_4
        RPT_LAYOUT_2X3
        RPT_LAYOUT_3X2
        RPT_LAYOUT_6
    End Enum
End Namespace
