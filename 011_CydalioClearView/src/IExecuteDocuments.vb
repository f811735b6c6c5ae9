Imports Cydalio.Solutions
''' <summary>
''' Execute is overloaded by solution file, by sheet types, by sheet types plus file name, and
''' by repository report. Both sheet-type overloads default MyExecute to True. A two-argument
''' call binds by whether the second argument is a String or a Boolean.
''' </summary>
Public Interface IExecuteDocuments

    ''' <summary>
    ''' Execute Solution Files
    ''' </summary>
    ''' <param name="MySolutionFile"></param>
    ''' <remarks></remarks>
    Sub Execute(ByVal MySolutionFile As Solutions.SolutionFile)

    ''' <summary>
    ''' Execute Solution Sheet Types
    ''' </summary>
    ''' <param name="MyReportSheetTypes"></param>
    ''' <param name="MyExecute"></param>
    ''' <remarks></remarks>
    Sub Execute(ByVal MyReportSheetTypes As ReportSheetTypes, Optional ByVal MyExecute As Boolean = True)

    ''' <summary>
    ''' Execute Solution Sheet Types with defined solution file (on demand)
    ''' </summary>
    ''' <param name="MyReportSheetTypes"></param>
    ''' <param name="MyFileName"></param>
    ''' <param name="MyExecute"></param>
    ''' <remarks></remarks>
    Sub Execute(ByVal MyReportSheetTypes As ReportSheetTypes, ByVal MyFileName As String, Optional ByVal MyExecute As Boolean = True)

    ''' <summary>
    ''' Execute Report
    ''' </summary>
    ''' <param name="MyReport"></param>
    ''' <remarks></remarks>
    Sub Execute(ByVal MyReport As Global.PowerPanels.Repositories.Report)

End Interface
