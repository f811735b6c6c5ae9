' Stand-in (see README.md) for a Reporting Services report server: the ReportService2005 SOAP endpoint
' that 012's ReportingService2005 proxy calls. No report server can be had here, so this one keeps its
' catalogue in a folder on disk: a catalogue folder is a folder, a report is a .rdl file, a shared data
' source is a .rds file beside the reports. It answers only the methods PowerPanels calls: ListChildren,
' CreateFolder, CreateBatch, DeleteItem, ExecuteBatch, GetReportDefinition, GetItemDataSources,
' GetDataSourceContents and CreateReport; any other method gets a SOAP fault. It renders nothing.
'
' Start: mono stubs/ReportServer/bin/Debug/ReportServer.exe [prefix] [catalogue folder]
' The prefix defaults to http://localhost:8766/ReportServer/ (the endpoint is its ReportService2005.asmx),
' the catalogue to the folder Catalog beside the program.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Module Program

    Private Const DefaultPrefix As String = "http://localhost:8766/ReportServer/"
    Private Const Ns As String = "http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices"
    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Private Root As String
    ' The items each open batch deletes when it is executed.
    Private ReadOnly Batches As New Dictionary(Of String, List(Of String))

    Sub Main(args As String())
        Dim prefix As String = If(args.Length > 0, args(0), DefaultPrefix)
        Root = Path.GetFullPath(If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Catalog")))
        Directory.CreateDirectory(Root)
        Using listener As New HttpListener()
            listener.Prefixes.Add(prefix)
            listener.Start()
            Console.WriteLine("Report server stand-in on " & prefix & "ReportService2005.asmx, catalogue " & Root)
            Do
                Answer(listener.GetContext())
            Loop
        End Using
    End Sub

    Private Sub Answer(context As HttpListenerContext)
        Dim request As New XmlDocument()
        Dim status As Integer = HttpStatusCode.OK
        Dim body As String
        Try
            request.Load(context.Request.InputStream)
            Dim names As New XmlNamespaceManager(request.NameTable)
            names.AddNamespace("s", SoapNs)
            names.AddNamespace("rs", Ns)
            Dim method As XmlElement = CType(request.SelectSingleNode("/s:Envelope/s:Body/*", names), XmlElement)
            Dim batch As XmlNode = request.SelectSingleNode("/s:Envelope/s:Header/rs:BatchHeader/rs:BatchID", names)
            Console.WriteLine(DateTime.Now.ToString("s") & " " & method.LocalName)
            body = "<" & method.LocalName & "Response xmlns=""" & Ns & """>" &
                [Call](method, If(batch Is Nothing, Nothing, batch.InnerText)) &
                "</" & method.LocalName & "Response>"
        Catch ex As Exception
            status = HttpStatusCode.InternalServerError
            Console.WriteLine(DateTime.Now.ToString("s") & " fault: " & ex.Message)
            ' Every failure gets faultcode soap:Client and an empty detail, while the real report
            ' server puts an error code in detail that clients can read.
            body = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>" & Escape(ex.Message) &
                "</faultstring><detail /></soap:Fault>"
        End Try

        Dim bytes As Byte() = Encoding.UTF8.GetBytes(
            "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SoapNs & """><soap:Body>" &
            body & "</soap:Body></soap:Envelope>")
        context.Response.StatusCode = status
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    ' The inner XML of the method's response element.
    Private Function [Call](method As XmlElement, batchId As String) As String
        Select Case method.LocalName
            Case "ListChildren"
                ' The Recursive argument is ignored, so only direct children come back, where the
                ' real server also lists all descendants when Recursive is true.
                Return ListChildren(Arg(method, "Item"))
            Case "CreateFolder"
                Dim folder As String = Join(Arg(method, "Parent"), Arg(method, "Folder"))
                If Exists(folder) Then Throw New IOException("An item with the name '" & folder & "' already exists.")
                Directory.CreateDirectory(LocalFolder(Arg(method, "Parent"), True) & Path.DirectorySeparatorChar & Arg(method, "Folder"))
                Return ""
            Case "CreateBatch"
                Dim id As String = Guid.NewGuid().ToString()
                Batches(id) = New List(Of String)
                Return "<BatchID>" & id & "</BatchID>"
            Case "DeleteItem"
                Dim item As String = Arg(method, "Item")
                If Not Exists(item) Then Throw New IOException("The item '" & item & "' cannot be found.")
                If batchId Is Nothing Then
                    Delete(item)
                Else
                    ' Only DeleteItem honours the batch header; CreateFolder and CreateReport run
                    ' at once even inside a batch, whereas the real server queues batched calls
                    ' until ExecuteBatch.
                    Batches(batchId).Add(item)
                End If
                Return ""
            Case "ExecuteBatch"
                If batchId Is Nothing OrElse Not Batches.ContainsKey(batchId) Then Throw New ArgumentException("The batch ID is not valid.")
                For Each item As String In Batches(batchId)
                    Delete(item)
                Next
                Batches.Remove(batchId)
                Return ""
            Case "GetReportDefinition"
                Return "<Definition>" & Convert.ToBase64String(File.ReadAllBytes(LocalFile(Arg(method, "Report"), ".rdl"))) & "</Definition>"
            Case "GetItemDataSources"
                Return "<DataSources>" & ItemDataSources(Arg(method, "Item")) & "</DataSources>"
            Case "GetDataSourceContents"
                Dim source As New XmlDocument()
                source.Load(LocalFile(Arg(method, "DataSource"), ".rds"))
                Return "<Definition>" & Definition(source.DocumentElement) & "</Definition>"
            Case "CreateReport"
                Dim report As String = Join(Arg(method, "Parent"), Arg(method, "Report"))
                Dim target As String = LocalFolder(Arg(method, "Parent"), True) & Path.DirectorySeparatorChar & Arg(method, "Report") & ".rdl"
                Dim definition As Byte() = Convert.FromBase64String(Arg(method, "Definition"))
                If File.Exists(target) AndAlso Not Boolean.Parse(Arg(method, "Overwrite")) Then Throw New IOException("An item with the name '" & report & "' already exists.")
                Dim rdl As New XmlDocument()
                rdl.Load(New MemoryStream(definition))
                If rdl.DocumentElement.LocalName <> "Report" Then Throw New XmlException("The report definition is not valid: its root element is not Report.")
                File.WriteAllBytes(target, definition)
                ' The definition is checked only for a Report root element and no warnings ever
                ' come back, while the real server validates it against the report definition
                ' schema and can return warnings.
                Return "<Warnings />"
        End Select
        Throw New NotSupportedException("The report server stand-in does not answer " & method.LocalName & ".")
    End Function

    Private Function Arg(method As XmlElement, name As String) As String
        For Each child As XmlNode In method.ChildNodes
            If child.LocalName = name Then Return child.InnerText
        Next
        Return ""
    End Function

    Private Function ListChildren(item As String) As String
        Dim folder As String = LocalFolder(item, True)
        Dim result As New StringBuilder("<CatalogItems>")
        For Each entry As String In Directory.GetFileSystemEntries(folder).OrderBy(Function(e) e, StringComparer.OrdinalIgnoreCase)
            Dim name As String = Path.GetFileNameWithoutExtension(entry)
            Dim type As String
            If Directory.Exists(entry) Then
                name = Path.GetFileName(entry)
                type = "Folder"
            ElseIf entry.EndsWith(".rdl", StringComparison.OrdinalIgnoreCase) Then
                type = "Report"
            ElseIf entry.EndsWith(".rds", StringComparison.OrdinalIgnoreCase) Then
                type = "DataSource"
            Else
                Continue For
            End If
            ' Each item carries only Name, Path and Type; a real CatalogItem also has an ID, dates
            ' and further properties.
            result.Append("<CatalogItem><Name>" & Escape(name) & "</Name><Path>" & Escape(Join(item, name)) & "</Path><Type>" & type & "</Type></CatalogItem>")
        Next
        Return result.Append("</CatalogItems>").ToString()
    End Function

    ' A report's data sources: embedded ones by their connection properties, shared ones by the
    ' catalogue path of the .rds file they name (relative to the report's folder), or as an invalid
    ' reference when no such file exists.
    Private Function ItemDataSources(item As String) As String
        Dim rdl As New XmlDocument()
        rdl.Load(LocalFile(item, ".rdl"))
        Dim parent As String = item.Substring(0, item.LastIndexOf("/"c))
        Dim result As New StringBuilder()
        For Each source As XmlElement In rdl.GetElementsByTagName("DataSource")
            Dim reference As XmlNode = source.Item("DataSourceReference")
            result.Append("<DataSource><Name>" & Escape(source.GetAttribute("Name")) & "</Name>")
            If reference Is Nothing Then
                result.Append("<DataSourceDefinition>" & Definition(source) & "</DataSourceDefinition>")
            Else
                Dim target As String = If(reference.InnerText.StartsWith("/"), reference.InnerText, Join(parent, reference.InnerText))
                If File.Exists(LocalPath(target) & ".rds") Then
                    result.Append("<DataSourceReference><Reference>" & Escape(target) & "</Reference></DataSourceReference>")
                Else
                    result.Append("<InvalidDataSourceReference />")
                End If
            End If
            result.Append("</DataSource>")
        Next
        Return result.ToString()
    End Function

    ' The extension and connect string of a data source, read from its DataProvider or Extension
    ' and ConnectString elements wherever they stand under it.
    Private Function Definition(source As XmlElement) As String
        Dim extension As String = ""
        Dim connect As String = ""
        For Each node As XmlElement In source.GetElementsByTagName("*")
            If node.LocalName = "DataProvider" OrElse node.LocalName = "Extension" Then extension = node.InnerText
            If node.LocalName = "ConnectString" Then connect = node.InnerText
        Next
        ' Only Extension and ConnectString are given, while a real DataSourceDefinition also holds
        ' credential settings and an Enabled flag.
        Return "<Extension>" & Escape(extension) & "</Extension><ConnectString>" & Escape(connect) & "</ConnectString>"
    End Function

    Private Function Join(parent As String, name As String) As String
        Return parent.TrimEnd("/"c) & "/" & name
    End Function

    ' The disk path of a catalogue path; a path leaving the catalogue is refused.
    Private Function LocalPath(item As String) As String
        Dim parts As String() = item.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
        If parts.Any(Function(p) p = ".." OrElse p = ".") Then Throw New ArgumentException("The path '" & item & "' is not valid.")
        Return If(parts.Length = 0, Root, Path.Combine(Root, Path.Combine(parts)))
    End Function

    Private Function LocalFolder(item As String, mustExist As Boolean) As String
        Dim folder As String = LocalPath(item)
        If mustExist AndAlso Not Directory.Exists(folder) Then Throw New IOException("The item '" & item & "' cannot be found.")
        Return folder
    End Function

    Private Function LocalFile(item As String, extension As String) As String
        Dim fileName As String = LocalPath(item) & extension
        If Not File.Exists(fileName) Then Throw New IOException("The item '" & item & "' cannot be found.")
        Return fileName
    End Function

    Private Function Exists(item As String) As Boolean
        Dim local As String = LocalPath(item)
        Return Directory.Exists(local) OrElse File.Exists(local & ".rdl") OrElse File.Exists(local & ".rds")
    End Function

    Private Sub Delete(item As String)
        Dim local As String = LocalPath(item)
        If local = Root Then Throw New IOException("The root folder cannot be deleted.")
        If Directory.Exists(local) Then Directory.Delete(local, True)
        If File.Exists(local & ".rdl") Then File.Delete(local & ".rdl")
        If File.Exists(local & ".rds") Then File.Delete(local & ".rds")
    End Sub

    Private Function Escape(text As String) As String
        Return System.Security.SecurityElement.Escape(text)
    End Function

End Module
