''' <summary>
''' Sheet layout of a report. Unknown is -1, so an unset (zero) value reads as SingleReport.
''' </summary>
Public Enum ReportSheetTypeEnum
    Unknown = -1
    SingleReport = 0
    DashBoard = 1
End Enum
