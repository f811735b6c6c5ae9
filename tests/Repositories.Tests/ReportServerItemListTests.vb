Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Xunit
Imports OM = Cydalio.ReportingServices.ObjectModel

Public Class ReportServerItemListTests

    Private Const Ns As String = "http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices"

    ' A report server on this machine that answers one ListChildren call with the item list below.
    Private Shared Sub Answer(ByVal Listener As HttpListener, ByRef Request As String, ByRef Action As String)
        Dim Items As String =
            "<CatalogItem><ID>1</ID><Name>Sales</Name><Path>/Sales</Path><Type>Folder</Type></CatalogItem>" &
            "<CatalogItem><Name>Totals</Name><Path>/Totals</Path><Type>Report</Type><Hidden>false</Hidden></CatalogItem>" &
            "<CatalogItem><Name>Warehouse</Name><Path>/Warehouse</Path><Type>DataSource</Type></CatalogItem>" &
            "<CatalogItem><Name>Logo</Name><Path>/Logo.png</Path><Type>Resource</Type></CatalogItem>"
        Dim Body As Byte() = Encoding.UTF8.GetBytes(
            "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"">" &
            "<soap:Body><ListChildrenResponse xmlns=""" & Ns & """><CatalogItems>" & Items &
            "</CatalogItems></ListChildrenResponse></soap:Body></soap:Envelope>")
        Dim Seen As String = Nothing, SeenAction As String = Nothing
        Dim Worker As New Thread(Sub()
                                     Dim Context As HttpListenerContext = Listener.GetContext()
                                     Using Reader As New StreamReader(Context.Request.InputStream)
                                         Seen = Reader.ReadToEnd()
                                     End Using
                                     SeenAction = Context.Request.Headers("SOAPAction")
                                     Context.Response.ContentType = "text/xml; charset=utf-8"
                                     Context.Response.OutputStream.Write(Body, 0, Body.Length)
                                     Context.Response.Close()
                                 End Sub)
        Worker.Start()
        Worker.Join(20000)
        Request = Seen
        Action = SeenAction
    End Sub

    <Fact>
    Public Sub RootItemsBecomeFoldersReportsAndDataSources()
        Dim Probe As New TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        Dim Port As Integer = CType(Probe.LocalEndpoint, IPEndPoint).Port
        Probe.Stop()
        Dim Listener As New HttpListener()
        Listener.Prefixes.Add("http://localhost:" & Port & "/")
        Listener.Start()
        Try
            Dim Server As New OM.ReportServer("Local", "http://localhost:" & Port & "/ReportServer")
            Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
            Server.Connect(Nothing, MyError)
            Assert.True(Server.IsConnected)
            Assert.Equal("http://localhost:" & Port & "/ReportServer/ReportService2005.asmx", Server.Url)

            Dim Request As String = Nothing, Action As String = Nothing
            Dim Items As OM.CatalogItems = Nothing
            Dim Client As New Thread(Sub() Items = Server.CatalogItems)
            Client.Start()
            Answer(Listener, Request, Action)
            Client.Join(20000)

            Assert.Contains("/ListChildren", Action)
            Assert.Contains("<Item>/</Item>", Request)
            Assert.Contains("<Recursive>false</Recursive>", Request)
            Assert.Equal(4, Items.Count)
            Assert.IsType(Of OM.Folder)(Items(0))
            Assert.IsType(Of OM.Report)(Items(1))
            Assert.IsType(Of OM.DataSource)(Items(2))
            Assert.IsType(Of OM.Resource)(Items(3))
            Assert.Equal("Sales", Items(0).Name)
            Assert.Equal("/Totals", Items(1).ServiceItem.Path)
            Assert.Same(Server, Items("Warehouse").Server)
        Finally
            Listener.Close()
        End Try
    End Sub

End Class
