' Runs the report server object model against a local HttpListener that a background thread
' answers with canned SOAP bodies, one per request and in the given order, recording each request.
' The test connects, reads the root catalog items, creates a batch and deletes one item. It then
' matches each recorded request to the call that sent it: index 0 is ListChildren, 1 is
' CreateBatch and 2 is DeleteItem.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Xunit
Imports OM = Cydalio.ReportingServices.ObjectModel

Public Class ReportServerItemListTests

    ''' <summary>
    ''' The ReportService2005 namespace: each canned response body declares it, and the recorded
    ''' SOAPAction headers begin with it.
    ''' </summary>
    Private Const Ns As String = "http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices"

    ' A report server on this machine: it answers each call with the next response body and keeps
    ' each request's SOAPAction and envelope.
    Private Shared Function Serve(ByVal Listener As HttpListener, ByVal Responses As String(), ByVal Requests As List(Of String)) As Thread
        ' GetContext blocks until the next request arrives, so the thread serves exactly as many
        ' calls as there are responses, then ends.
        Dim Worker As New Thread(Sub()
                                     For Each Response As String In Responses
                                         Dim Context As HttpListenerContext = Listener.GetContext()
                                         Using Reader As New StreamReader(Context.Request.InputStream)
                                             ' The SOAPAction header arrives wrapped in double
                                             ' quotes, which is why the assertions trim them
                                             ' before matching.
                                             Requests.Add(Context.Request.Headers("SOAPAction") & " " & Reader.ReadToEnd())
                                         End Using
                                         ' Each canned body is wrapped in a SOAP 1.1 envelope, so
                                         ' a response string holds only the element inside
                                         ' soap:Body.
                                         Dim Body As Byte() = Encoding.UTF8.GetBytes(
                                             "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"">" &
                                             "<soap:Body>" & Response & "</soap:Body></soap:Envelope>")
                                         Context.Response.ContentType = "text/xml; charset=utf-8"
                                         Context.Response.OutputStream.Write(Body, 0, Body.Length)
                                         ' Closing the response sends it and frees the listener
                                         ' for the next GetContext.
                                         Context.Response.Close()
                                     Next
                                 End Sub)
        ' A background thread does not keep the test process alive if a call never arrives and
        ' GetContext stays blocked.
        Worker.IsBackground = True
        Worker.Start()
        Return Worker
    End Function

    <Fact>
    Public Sub RootItemsBecomeFoldersReportsAndDataSourcesAndAreDeletedByPath()
        ' Binding port 0 makes the system pick a free loopback port; the probe is stopped so
        ' HttpListener can take that port.
        Dim Probe As New TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        Dim Port As Integer = CType(Probe.LocalEndpoint, IPEndPoint).Port
        Probe.Stop()
        Dim Listener As New HttpListener()
        ' HttpListener only accepts prefixes that end with a slash.
        Listener.Prefixes.Add("http://localhost:" & Port & "/")
        Listener.Start()
        Try
            Dim Requests As New List(Of String)
            Dim Worker As Thread = Serve(Listener, {
                "<ListChildrenResponse xmlns=""" & Ns & """><CatalogItems>" &
                "<CatalogItem><ID>1</ID><Name>Sales</Name><Path>/Sales</Path><Type>Folder</Type></CatalogItem>" &
                "<CatalogItem><Name>Totals</Name><Path>/Totals</Path><Type>Report</Type><Hidden>false</Hidden></CatalogItem>" &
                "<CatalogItem><Name>Warehouse</Name><Path>/Warehouse</Path><Type>DataSource</Type></CatalogItem>" &
                "<CatalogItem><Name>Logo</Name><Path>/Logo.png</Path><Type>Resource</Type></CatalogItem>" &
                "</CatalogItems></ListChildrenResponse>",
                "<CreateBatchResponse xmlns=""" & Ns & """><BatchID>b-7</BatchID></CreateBatchResponse>",
                "<DeleteItemResponse xmlns=""" & Ns & """/>"}, Requests)

            Dim Server As New OM.ReportServer("Local", "http://localhost:" & Port & "/ReportServer")
            Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
            Server.Connect(Nothing, MyError)
            Assert.True(Server.IsConnected)
            ' Connecting appends the ReportService2005.asmx endpoint to the given base URL; no
            ' request reaches the listener, because Requests(0) is ListChildren.
            Assert.Equal("http://localhost:" & Port & "/ReportServer/ReportService2005.asmx", Server.Url)

            ' Reading CatalogItems issues the ListChildren call for the root "/" without recursion
            ' and consumes the first canned response.
            Dim Items As OM.CatalogItems = Server.CatalogItems
            Assert.StartsWith(Ns & "/ListChildren", Requests(0).Trim(""""c))
            Assert.Contains("<Item>/</Item>", Requests(0))
            Assert.Contains("<Recursive>false</Recursive>", Requests(0))
            ' The Resource item is kept too, and the item without an ID still becomes a Report.
            Assert.Equal(4, Items.Count)
            Assert.IsType(Of OM.Folder)(Items(0))
            Assert.IsType(Of OM.Report)(Items(1))
            Assert.IsType(Of OM.DataSource)(Items(2))
            Assert.IsType(Of OM.Resource)(Items(3))
            Assert.Equal("Sales", Items(0).Name)
            Assert.Equal("/Totals", Items(1).ServiceItem.Path)
            ' Items can be looked up by name, and each one refers back to the server that listed
            ' it.
            Assert.Same(Server, Items("Warehouse").Server)

            ' Deleting as the Report Servers explorer does: in a batch, the item named by its path.
            Dim Batch As New Cydalio.ReportingServices.ReportingServices2005.BatchHeader
            ' Consumes the second canned response and returns its BatchID.
            Batch.BatchID = Server.CreateBatch()
            Assert.Equal("b-7", Batch.BatchID)
            ' Later calls carry this header, so the delete below is sent inside batch b-7.
            Server.BatchHeaderValue = Batch
            Items.Remove(Items("Warehouse"))
            ' Waits at most 20 seconds for the worker to serve all three responses, so Requests(2)
            ' is filled before it is read.
            Worker.Join(20000)
            Assert.Equal(3, Items.Count)
            Assert.Contains("<Item>/Warehouse</Item>", Requests(2))
            Assert.Contains("<BatchID>b-7</BatchID>", Requests(2))
        Finally
            ' Closing in Finally releases the port even when an assertion fails.
            Listener.Close()
        End Try
    End Sub

End Class
