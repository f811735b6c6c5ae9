''' <summary>
''' A folder of reports in the repository, holding reports and child groups.
''' </summary>
Public Interface IReportGroup
    ReadOnly Property FullName() As String
    ReadOnly Property ReportGroups() As ReportGroups
    ReadOnly Property Reports() As Reports
End Interface
