''' <summary>
''' One method, which takes a report server object to disconnect from.
''' </summary>
Public Interface IReportingServices

    Sub Disconnect(ByVal MyServer As Cydalio.ReportingServices.ObjectModel.ReportServer)

End Interface
