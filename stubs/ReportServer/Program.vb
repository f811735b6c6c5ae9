' Stand-in (see README.md) for a Reporting Services report server (ReportService2005 SOAP endpoint).
Module Program

    Sub Main(args As String())
    End Sub

End Module
