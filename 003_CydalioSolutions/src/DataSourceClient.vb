''' <summary>
''' Manages the connection information of the data sources
''' registered in a solution.
''' </summary>
Public Class DataSourceClient
    Implements Common.IToolTip
    ''' <summary>
    ''' The owning solution. The constructor reads its DisplayLocation to build the root folder, and
    ''' the OlapClient property reaches the OLAP client through it.
    ''' </summary>
    Private mvarParent As Solution
    ''' <summary>
    ''' Set once in the constructor to the solution's DisplayLocation followed by "\DataSources".
    ''' ReadConfiguration builds the configuration file path from it.
    ''' </summary>
    Private mvarRootFolder As String
    ''' <summary>
    ''' Full path of the configuration file. It is empty until ReadConfiguration sets it, and every
    ''' later Save call writes to this path.
    ''' </summary>
    Private mvarConfigFile As String
    ''' <summary>
    ''' In-memory copy of the configuration XML, loaded by ReadDocumentXML. Register, update,
    ''' unregister and rename all edit this document first and then save the whole document back to
    ''' mvarConfigFile.
    ''' </summary>
    Private mvarDocument As Xml.XmlDocument
    ''' <summary>
    ''' The DataSources element under Root, holding one DataSource element per registered source. It
    ''' stays Nothing when the file could not be read or parsed, and every public method except
    ''' RenameDatasource returns False in that case.
    ''' </summary>
    Private mvarDataSourcesNode As Xml.XmlNode
    ''' <summary>
    ''' Cache of DataSource objects. The DataSources property creates and fills it lazily, and the
    ''' edit methods keep it in step with the XML.
    ''' </summary>
    Private mvarDataSources As DataSources
    Private Const CONFIGURATION_FILENAME As String = "DataSources.Cydalio"
    Public Const DATA_SOURCES As String = "DataSources"
    Public Const DATA_SOURCE As String = "DataSource"

    ''' <summary>
    ''' The order of steps matters. mvarRootFolder must be set before ReadConfiguration runs,
    ''' because ReadConfiguration builds the file path from RootFolder. An exception while creating
    ''' the folder is swallowed, so ReadConfiguration still runs afterwards.
    ''' </summary>
    Friend Sub New(ByVal MyParent As Solution)
        mvarRootFolder = MyParent.DisplayLocation & "\DataSources"
        mvarParent = MyParent
        Try
            If Not IO.Directory.Exists(mvarRootFolder) Then
                ' Create the Data Sources sub-folder
                Dim DirInfo As New IO.DirectoryInfo(mvarRootFolder)
                DirInfo.Create()
            End If
        Catch ex As Exception
        End Try
        ' Cleared here and then replaced inside ReadConfiguration by RootFolder &
        ' "\DataSources.Cydalio".
        mvarConfigFile = String.Empty
        ReadConfiguration()
    End Sub

    ''' <summary>
    ''' Return olap client object
    ''' </summary>
    Public ReadOnly Property OlapClient() As OlapClient
        Get
            ' Walks from the parent solution through its SolutionClient, so the result depends
            ' entirely on the parent's state.
            Return Me.Solution.SolutionClient.OlapClient
        End Get
    End Property

    ''' <summary>
    ''' Return the parent solution.
    ''' </summary>
    Public ReadOnly Property Solution() As Solution
        Get
            Return mvarParent
        End Get
    End Property

    ''' <summary>
    ''' Return the root directory of the data sources.
    ''' This is a sub-folder of the solution's location.
    ''' </summary>
    Public ReadOnly Property RootFolder() As String
        Get
            Return mvarRootFolder
        End Get
    End Property

    ''' <summary>
    ''' Return a collection of datasources.
    ''' </summary>
    Public ReadOnly Property DataSources() As DataSources
        Get
            ' The collection is created on first access and tagged with this client, so it never
            ' returns Nothing even when no XML was loaded.
            If mvarDataSources Is Nothing Then
                mvarDataSources = New DataSources
                mvarDataSources.Tag = Me
            End If
            ' Once it holds at least one entry the cache is returned as is, and the XML is not
            ' parsed again. If the cache becomes empty, the next access parses mvarDataSourcesNode
            ' again.
            If mvarDataSources.Count > 0 Then Return mvarDataSources
            Try
                If mvarDataSourcesNode Is Nothing Then Return mvarDataSources
                If mvarDataSourcesNode.ChildNodes Is Nothing Then Return mvarDataSources
                If mvarDataSourcesNode.ChildNodes.Count <= 0 Then Return mvarDataSources
                ' The loop variable is typed as XmlElement. A child that is not an element raises
                ' an exception, which the Catch below absorbs, so the entries added before it
                ' remain and the rest are not read.
                For Each X As Xml.XmlElement In mvarDataSourcesNode.ChildNodes
                    If X.Name.Equals(DATA_SOURCE) Then
                        If X.ChildNodes IsNot Nothing AndAlso X.ChildNodes.Count > 0 Then
                            Dim DataSourceType As String = String.Empty
                            Dim DisplayName As String = String.Empty
                            Dim ServerName As String = String.Empty
                            Dim DatabaseName As String = String.Empty
                            Dim CubeName As String = String.Empty
                            Dim UserName As String = String.Empty
                            Dim Password As String = String.Empty
                            Dim ConnectionString As String = String.Empty
                            Dim DataSourceID As String = String.Empty
                            ' Child elements are matched by name, so their order in the file does
                            ' not matter. Names not listed here, such as RegistrationDate, are
                            ' ignored. ChildNodes(0) is the text node, and an empty element yields
                            ' Nothing, which leaves the field as an empty string.
                            For Each item As Xml.XmlNode In X.ChildNodes
                                Select Case item.Name
                                    Case "DataSourceType"
                                        If item.ChildNodes(0) IsNot Nothing Then
                                            DataSourceType = item.ChildNodes(0).Value
                                        End If
                                    Case "DisplayName"
                                        If item.ChildNodes(0) IsNot Nothing Then
                                            DisplayName = item.ChildNodes(0).Value
                                        End If
                                    Case "ServerName"
                                        If item.ChildNodes(0) IsNot Nothing Then
                                            ServerName = item.ChildNodes(0).Value
                                        End If
                                    Case "DatabaseName"
                                        If item.ChildNodes(0) IsNot Nothing Then
                                            DatabaseName = item.ChildNodes(0).Value
                                        End If
                                    Case "CubeName"
                                        If item.ChildNodes(0) IsNot Nothing Then
                                            CubeName = item.ChildNodes(0).Value
                                        End If
                                    Case "UserName"
                                        If item.ChildNodes(0) IsNot Nothing Then
                                            UserName = item.ChildNodes(0).Value
                                        End If
                                    Case "Password"
                                        If item.ChildNodes(0) IsNot Nothing Then
                                            Password = item.ChildNodes(0).Value
                                        End If
                                    Case "ConnectionString"
                                        If item.ChildNodes(0) IsNot Nothing Then
                                            ConnectionString = item.ChildNodes(0).Value
                                        End If
                                    Case "DataSourceID"
                                        If item.ChildNodes(0) IsNot Nothing Then
                                            DataSourceID = item.ChildNodes(0).Value
                                        End If
                                End Select
                            Next

                            ' An entry must have DisplayName, DataSourceID and ServerName. If any
                            ' of them is missing or empty, the record is skipped without an error.
                            If Not String.IsNullOrEmpty(DisplayName) AndAlso
                                Not String.IsNullOrEmpty(DataSourceID) AndAlso
                                Not String.IsNullOrEmpty(ServerName) Then
                                ' Names containing any character from CheckItemName's set are
                                ' dropped at load time, even if they are present in the file.
                                If CheckItemName(DisplayName) Then
                                    ' The user name and password go through the constructor, and
                                    ' the remaining fields are assigned afterwards. IsValid is
                                    ' checked only after every field is set.
                                    Dim xDataSource As New DataSource(Me,
                                                                    UserName,
                                                                    Password)
                                    xDataSource.DisplayName = DisplayName
                                    xDataSource.Type = DataSourceType
                                    xDataSource.ServerName = ServerName
                                    xDataSource.DatabaseName = DatabaseName
                                    xDataSource.CubeName = CubeName
                                    xDataSource.ConnectionString = ConnectionString
                                    xDataSource.DataSourceID = DataSourceID
                                    ' Final filter. Only objects that DataSource.IsValid accepts
                                    ' enter the cache.
                                    If xDataSource.IsValid Then
                                        mvarDataSources.Add(xDataSource)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
            Return mvarDataSources
        End Get
    End Property

    ''' <summary>
    ''' Returns True when the trimmed name contains none of \ / : * ? " &lt; &gt; |. For example,
    ''' "Sales/EU" gives an IndexOfAny result of 5, so the function returns False. "Sales EU" gives
    ''' -1, so it returns True.
    ''' </summary>
    Private Function CheckItemName(ByVal MyItemName As String) As Boolean
        If MyItemName.Trim.IndexOfAny(New Char() {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}) = -1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds the configuration path under RootFolder and sets mvarConfigFile. It parses the file
    ''' if the file exists, and otherwise creates an empty one first. Either route ends in
    ''' ReadDocumentXML, which fills mvarDocument and mvarDataSourcesNode.
    ''' </summary>
    Private Sub ReadConfiguration()
        Try
            Dim XMLdoc As String
            Dim Filename As String = Me.RootFolder
            Dim FileExist As Boolean
            Filename &= "\" & CONFIGURATION_FILENAME
            mvarConfigFile = Filename
            FileExist = IO.File.Exists(mvarConfigFile)
            If FileExist Then
                ' read XML
                Dim ErrInfo As Common.ErrorInfo.ApplicationError = Nothing
                XMLdoc = Common.XMLHelper.ReadFile(mvarConfigFile, ErrInfo)
                ' The file is parsed only when XMLHelper reported no error and returned text.
                ' Otherwise mvarDocument and mvarDataSourcesNode stay Nothing.
                If ErrInfo Is Nothing AndAlso XMLdoc <> "" Then
                    ReadDocumentXML(XMLdoc)
                End If
            Else
                ' No file yet. A skeleton is written and then loaded through the same path as an
                ' existing file.
                CreateConfigurationFile()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes a new file containing a declaration and the structure Root &gt; DataSources. It then
    ''' reads the file back so that the in-memory document comes from the same parse as a file that
    ''' already existed.
    ''' </summary>
    Private Sub CreateConfigurationFile()
        Try

            Dim MyDoc As New Xml.XmlDocument
            Dim objDec As Xml.XmlDeclaration
            Dim Root As Xml.XmlElement
            Dim me_Root As Xml.XmlElement
            objDec = MyDoc.CreateXmlDeclaration("1.0", "UTF-16", "")

            Root = MyDoc.CreateElement("Root")
            MyDoc.AppendChild(Root)
            ' Puts the declaration ahead of Root so it becomes the document's first node.
            MyDoc.InsertBefore(objDec, Root)

            me_Root = MyDoc.CreateElement(DATA_SOURCES)
            Root.AppendChild(me_Root)

            ' Save
            Using objStreamWriter As New IO.StreamWriter(mvarConfigFile, False, System.Text.Encoding.Default)
                MyDoc.Save(objStreamWriter)
            End Using

            Dim _er As Common.ErrorInfo.ApplicationError = Nothing
            Dim XMLdoc As String
            ' Reads back the text just saved, so ReadDocumentXML sees exactly what is on disk.
            XMLdoc = Common.XMLHelper.ReadFile(mvarConfigFile, _er)
            ReadDocumentXML(XMLdoc)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Parses the XML text, locates the DataSources container under the first Root element, and
    ''' then writes the document back to mvarConfigFile. As a result, the file is rewritten on every
    ''' load.
    ''' </summary>
    Private Sub ReadDocumentXML(ByVal XMLData As String)
        Try
            mvarDocument = New Xml.XmlDocument
            mvarDocument.LoadXml(XMLData)
            Dim Root As Xml.XmlNodeList
            Dim dataserver As Xml.XmlNode
            ' GetElementsByTagName searches the whole document. Only the first match is used.
            Root = mvarDocument.GetElementsByTagName("Root")
            ' With no Root element the method exits early, leaving mvarDataSourcesNode as Nothing.
            If Root.Count <= 0 Then Exit Sub
            dataserver = Root.Item(0)
            If dataserver.Name <> "Root" Then Exit Sub
            If dataserver.ChildNodes Is Nothing Then Exit Sub
            If dataserver.ChildNodes.Count <= 0 Then Exit Sub
            ' The container is taken by position: it is Root's first child, whatever that child's
            ' name is.
            mvarDataSourcesNode = dataserver.ChildNodes(0)
            If mvarDataSourcesNode Is Nothing Then
                mvarDataSourcesNode = mvarDocument.CreateElement(DATA_SOURCES)
                dataserver.AppendChild(mvarDataSourcesNode)
            End If

            ' Write into file
            Using objStreamWriter As New IO.StreamWriter(mvarConfigFile, False, System.Text.Encoding.Default)
                mvarDocument.Save(objStreamWriter)
            End Using

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks whether a data source with the same display name is registered.
    ''' </summary>
    ''' <param name="MyDataSource">
    ''' The data source to check.
    ''' </param>
    Public Function IsDataSourceIDExists(ByRef MyDataSource As DataSource) As Boolean
        ' Compares display names, not IDs, and ignores case. It reads the cache directly without
        ' going through the DataSources property, so it returns False if the property has not yet
        ' filled the cache.
        If mvarDataSources Is Nothing Then Return False
        If mvarDataSourcesNode Is Nothing Then Return False
        If mvarDataSources.Count <= 0 Then Return False
        Dim x As DataSource
        For Each x In mvarDataSources
            ' The names are upper-cased before comparing, so "Sales" and "SALES" count as the same
            ' name.
            If x.DisplayName.ToUpper.Equals(MyDataSource.DisplayName.ToUpper) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Gets a new name based upon the name supplied.
    ''' </summary>
    ''' <param name="MyDataSource">The data source object.</param>
    ''' <returns>New name for the datasource.</returns>
    Public Function GetNewName(ByRef MyDataSource As DataSource) As String
        ' Returns the supplied name unchanged when no cached source uses it. Otherwise it appends
        ' " 1", " 2" and so on, and returns the first free name. For example, with "Sales" and
        ' "Sales 1" registered, the result for "Sales" is "Sales 2".
        Dim NameExists As Boolean
        Dim x As DataSource
        Dim i As Integer
        Dim NewName As String
        ' Same guards as IsDataSourceIDExists. An empty or unloaded cache means every name counts
        ' as free.
        If mvarDataSources Is Nothing Then Return MyDataSource.DisplayName
        If mvarDataSourcesNode Is Nothing Then Return MyDataSource.DisplayName
        If mvarDataSources.Count <= 0 Then Return MyDataSource.DisplayName
        NameExists = False

        For Each x In mvarDataSources
            If x.DisplayName.ToUpper.Equals(MyDataSource.DisplayName.ToUpper) Then
                NameExists = True
                Exit For
            End If
        Next
        If Not NameExists Then Return MyDataSource.DisplayName

        If NameExists Then
            NewName = MyDataSource.DisplayName
            ' Each candidate is checked against every cached name, ignoring case, until one is
            ' unused.
            For i = 1 To Integer.MaxValue
                NewName = MyDataSource.DisplayName & " " & i.ToString
                ' Check unique name
                NameExists = False
                For Each x In mvarDataSources
                    If x.DisplayName.ToUpper.Equals(NewName.ToUpper) Then
                        NameExists = True
                        Exit For
                    End If
                Next
                If Not NameExists Then
                    Return NewName
                End If
            Next
        End If
        ' Reached only if every numbered candidate up to Integer.MaxValue is taken.
        Return MyDataSource.DisplayName
    End Function

    ''' <summary>
    '''  Provides a registration feature on the datasource.
    ''' </summary>
    ''' <param name="MyDataSource">
    ''' The data source object to be registered.
    ''' </param>
    ''' <param name="MyError">
    ''' Provides an error information in return value false exists.
    ''' </param>
    Public Function RegisterDatasource(ByRef MyDataSource As DataSource, ByRef MyError As Common.ErrorInfo.ApplicationError) As Boolean
        ' Going through the DataSources property fills the cache from the XML first, so the
        ' duplicate check below sees every loaded entry.
        Dim x As DataSource
        Dim xn As Xml.XmlElement
        If Me.DataSources Is Nothing Then Return False
        If mvarDataSourcesNode Is Nothing Then Return False
        ' Duplicates are detected by display name ignoring case, and DataSourceID is not compared
        ' here. A match sets MyError and returns False before anything is written.
        If mvarDataSources.Count > 0 Then
            For Each x In mvarDataSources
                If x.DisplayName.ToUpper.Equals(MyDataSource.DisplayName.ToUpper) Then
                    MyError = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.Generic, Common.ErrorInfo.ErrorSeverityEnum.Error, 65535, "DataSource by this name already exists.", "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
                    Return False
                End If
            Next
        End If
        ' Validity is checked after the duplicate test. Both checks must pass before any XML is
        ' created.
        If Not MyDataSource.IsValid Then
            MyError = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.Generic, Common.ErrorInfo.ErrorSeverityEnum.Error, 65535, "DataSource is not valid.", "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
            Return False
        End If
        Try
            ' Start writing
            Dim Ds_Node As Xml.XmlElement = mvarDocument.CreateElement(DATA_SOURCE)
            mvarDataSourcesNode.AppendChild(Ds_Node)

            xn = mvarDocument.CreateElement("DisplayName")
            xn.InnerText = MyDataSource.DisplayName
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("ServerName")
            xn.InnerText = MyDataSource.ServerName
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("DatabaseName")
            xn.InnerText = MyDataSource.DatabaseName
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("CubeName")
            xn.InnerText = MyDataSource.CubeName
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("UserName")
            xn.InnerText = MyDataSource.UserName
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("Password")
            xn.InnerText = MyDataSource.Password
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("DataSourceType")
            xn.InnerText = MyDataSource.Type
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("ConnectionString")
            xn.InnerText = MyDataSource.ConnectionString
            Ds_Node.AppendChild(xn)

            ' Stamped with the current local time including its offset. The DataSources property
            ' does not read this value back.
            xn = mvarDocument.CreateElement("RegistrationDate")
            ' InnerXml is used here, which is workable because XmlConvert output contains no
            ' markup characters.
            xn.InnerXml = Xml.XmlConvert.ToString(Now, Xml.XmlDateTimeSerializationMode.Local)
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("DataSourceID")
            xn.InnerText = MyDataSource.DataSourceID
            Ds_Node.AppendChild(xn)
            ' XML written.
            mvarDocument.Save(mvarConfigFile)
            ' Add to registered table:
            mvarDataSources.Add(MyDataSource)
            ' The object is added to the cache only after the Save call has returned without an
            ' exception. The cache therefore holds the caller's own instance.
            Return True

        Catch ex As Exception
        End Try
        ' Reached only when an exception occurred while building or saving the XML. It reuses the
        ' "not valid" message.
        MyError = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.Generic, Common.ErrorInfo.ErrorSeverityEnum.Error, 65535, "DataSource is not valid.", "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
        Return False
    End Function

    ''' <summary>
    ''' Unregisters a data source.
    ''' </summary>
    ''' <param name="MyDatSource">
    ''' The data source to be unregistered.
    ''' </param>
    ''' <param name="MyError">
    ''' Provides an error information in return value false exists.
    ''' </param>
    Public Function UnRegisterDatasource(ByRef MyDatSource As DataSource, ByRef MyError As Common.ErrorInfo.ApplicationError) As Boolean
        ' Unregistering a name that is not registered counts as success and returns True, so the
        ' method can be repeated without error.
        Dim Found As Boolean
        Dim x As DataSource
        If mvarDataSources Is Nothing Then Return False
        If mvarDataSourcesNode Is Nothing Then Return False
        ' Check if the data source is registered
        If mvarDataSources.Count > 0 Then
            For Each x In mvarDataSources
                ' The cache lookup is by display name ignoring case, the same rule used at
                ' registration.
                If x.DisplayName.ToUpper.Equals(MyDatSource.DisplayName.ToUpper) Then
                    Found = True
                    Exit For
                End If
            Next
        End If
        If Not Found Then
            Return True
        End If
        ' Do unregister:
        Try
            Found = False
            Dim LastMatchNode As Xml.XmlNode = Nothing
            ' LastMatchNode serves as the loop variable. After the Exit For below it still holds
            ' the matching DataSource element, which is then removed.
            For Each LastMatchNode In mvarDataSourcesNode.ChildNodes
                If LastMatchNode.Name.Equals(DATA_SOURCE) Then
                    If LastMatchNode.ChildNodes.Count > 0 Then
                        Dim CurName As String = ""
                        For Each item As Xml.XmlNode In LastMatchNode.ChildNodes
                            ' Check Name
                            If item.Name = "DisplayName" Then
                                If item.ChildNodes(0) IsNot Nothing Then
                                    CurName = item.ChildNodes(0).Value
                                End If
                                ' Each record is matched on its DisplayName child alone, ignoring
                                ' case. The first match in document order is removed.
                                If CurName.ToUpper.Equals(MyDatSource.DisplayName.ToUpper) Then
                                    Found = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
                If Found Then
                    Exit For
                End If
            Next
            ' If the cache held the name but the XML did not, the method still reports success and
            ' leaves the cache untouched.
            If Not Found Then
                Return True
            End If
            If LastMatchNode Is Nothing Then
                Return True
            End If
            ' Remove record
            mvarDataSourcesNode.RemoveChild(LastMatchNode)
            ' Save : 
            mvarDocument.Save(mvarConfigFile)

            ' Removes the object passed in, not the cache entry that matched by name. The XML
            ' record has already been removed and saved at this point.
            mvarDataSources.Remove(MyDatSource)
            Return True

        Catch ex As Exception
            ' Any exception while searching, removing or saving ends here. The message includes
            ' the exception's own text, and the method returns False.
            MyError = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.Generic, Common.ErrorInfo.ErrorSeverityEnum.Error, 65535, "Cannot unregister the datasource." & vbCrLf & ex.Message, "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: UnRegisterDatasource()")
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Update data source object.
    ''' </summary>
    ''' <param name="MyOldDs">
    ''' Old data source object.
    ''' </param>
    ''' <param name="MyNewDS">
    ''' New data source object.
    ''' </param>
    ''' <param name="MyError">
    ''' Return application error information.
    ''' </param>
    Public Function UpdateDataSource(ByRef MyOldDs As DataSource, ByRef MyNewDS As DataSource, ByRef MyError As Common.ErrorInfo.ApplicationError) As Boolean
        ' Replaces the XML record matching the old source's name and ID with one built from the
        ' new source. The old DataSourceID is kept, and the cache entry is swapped to the new
        ' object.
        Dim x As DataSource
        Dim Found As Boolean
        Dim xn As Xml.XmlElement
        If mvarDataSources Is Nothing Then Return False
        If mvarDataSourcesNode Is Nothing Then Return False
        ' Check:
        If mvarDataSources.Count > 0 Then
            For Each x In mvarDataSources
                ' The record being updated is skipped by ID, so keeping its own name, or changing
                ' only its case, is allowed. For example, "Sales" to "SALES" passes, while "Sales"
                ' to another source's name fails.
                If Not x.DataSourceID.Equals(MyOldDs.DataSourceID) Then
                    ' Check Displayname:
                    If x.DisplayName.ToUpper.Equals(MyNewDS.DisplayName.ToUpper) Then
                        ' Message Update Failed 
                        MyError = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.Generic, Common.ErrorInfo.ErrorSeverityEnum.Error, 65535, "DataSource by this name already exists.", "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: UpdateDataSource()")
                        Return False
                    End If
                End If
            Next
        End If
        If Not MyNewDS.IsValid Then
            MyError = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.Generic, Common.ErrorInfo.ErrorSeverityEnum.Error, 65535, "DataSource is not valid.", "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
            Return False
        End If
        Found = False
        Dim LastMatchNode As Xml.XmlNode = Nothing
        Try
            ' Searches the container for the old record, and LastMatchNode keeps the match after
            ' Exit For.
            For Each LastMatchNode In mvarDataSourcesNode.ChildNodes
                If LastMatchNode.Name.Equals(DATA_SOURCE) Then
                    If LastMatchNode.ChildNodes.Count > 0 Then
                        Dim CurName As String = ""
                        Dim CurID As String = ""
                        For Each ddItem As Xml.XmlNode In LastMatchNode.ChildNodes
                            ' Check Name
                            Select Case ddItem.Name
                                Case "DisplayName"
                                    If ddItem.ChildNodes(0) IsNot Nothing Then
                                        CurName = ddItem.ChildNodes(0).Value
                                    End If
                                Case "DataSourceID"
                                    If ddItem.ChildNodes(0) IsNot Nothing Then
                                        CurID = ddItem.ChildNodes(0).Value
                                    End If
                            End Select
                        Next
                        ' Both the name and the ID must match, ignoring case. A record whose name
                        ' was changed elsewhere is therefore not found.
                        If CurName.ToUpper.Equals(MyOldDs.DisplayName.ToUpper) AndAlso
                           CurID.ToUpper.Equals(MyOldDs.DataSourceID.ToUpper) Then
                            Found = True
                            Exit For
                        End If
                    End If
                End If

                If Found Then Exit For
            Next
            ' A missing old record counts as success and nothing is changed.
            If Not Found Then
                ' Data source does not exist, then exit
                Return True
            End If
            If LastMatchNode Is Nothing Then
                Return True
            End If

        Catch ex As Exception
            ' An error that the caller already supplied in MyError is left in place.
            If MyError Is Nothing Then
                MyError = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.Generic, Common.ErrorInfo.ErrorSeverityEnum.Error, 65535, "Cannot update the datasource." & vbCrLf &
                                  "Check whether you have permission to modify objects in this solution.", "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: RegisterDatasource()")
            End If
            Found = False
        End Try
        ' Reached with Found False only from the Catch above, so this path returns False.
        If Not Found Then
            Return False
        End If

        Dim Ds_Node As Xml.XmlElement = Nothing
        Try
            ' Add new data source
            Ds_Node = mvarDocument.CreateElement(DATA_SOURCE)
            ' ReplaceChild puts the new element where the old one was, so the records keep their
            ' order in the file.
            mvarDataSourcesNode.ReplaceChild(Ds_Node, LastMatchNode)

            xn = mvarDocument.CreateElement("DisplayName")
            xn.InnerText = MyNewDS.DisplayName
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("ServerName")
            xn.InnerText = MyNewDS.ServerName
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("DatabaseName")
            xn.InnerText = MyNewDS.DatabaseName
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("CubeName")
            xn.InnerText = MyNewDS.CubeName
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("UserName")
            xn.InnerText = MyNewDS.UserName
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("Password")
            xn.InnerText = MyNewDS.Password
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("DataSourceType")
            xn.InnerText = MyNewDS.Type
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("ConnectionString")
            xn.InnerText = MyNewDS.ConnectionString
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("RegistrationDate")
            xn.InnerXml = Xml.XmlConvert.ToString(Now, Xml.XmlDateTimeSerializationMode.Local)
            Ds_Node.AppendChild(xn)

            xn = mvarDocument.CreateElement("DataSourceID")
            ' The ID comes from the old source, not the new one, so the record's identity does not
            ' change across updates.
            xn.InnerText = MyOldDs.DataSourceID
            Ds_Node.AppendChild(xn)

            mvarDocument.Save(mvarConfigFile)
            ' The new object takes the old ID before it enters the cache, so the cache and the XML
            ' agree.
            MyNewDS.DataSourceID = MyOldDs.DataSourceID
            mvarDataSources.Remove(MyOldDs)
            mvarDataSources.Add(MyNewDS)
            Return True

        Catch ex As Exception
            ' If building or saving failed after the swap, the old element is put back. This keeps
            ' the in-memory document matching the last saved file.
            If Ds_Node IsNot Nothing AndAlso Ds_Node.ParentNode Is mvarDataSourcesNode Then
                mvarDataSourcesNode.ReplaceChild(LastMatchNode, Ds_Node)
            End If
            MyError = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.Generic, Common.ErrorInfo.ErrorSeverityEnum.Error, 65535, "Cannot update the datasource." & vbCrLf &
                              "Check whether you have permission to modify objects in this solution.", "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: UpdateDataSource()")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Provides a Rename datasource feature.
    ''' </summary>
    ''' <param name="MyNewName">New name of the data source.</param>
    ''' <param name="MyDataSource">The data source object to be renamed.</param>
    ''' <param name="MyErrorInfo">Application error information if an error occurs.</param>
    Public Function RenameDatasource(ByVal MyNewName As String, ByRef MyDataSource As DataSource, ByRef MyErrorInfo As Common.ErrorInfo.ApplicationError) As Boolean
        ' An empty or Nothing name is rejected with an IO error, code 1000.
        If String.IsNullOrEmpty(MyNewName) Then
            MyErrorInfo = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.IO, Common.ErrorInfo.ErrorSeverityEnum.Error, 1000, "File name cannot be blank.", GetType(SolutionFile).Name, "")
            Return False
        End If
        Dim SameNames As Boolean
        ' Comparison here is exact-case. A case-only change such as "sales" to "Sales" therefore
        ' continues and is saved. The duplicate check below skips the source's own ID, so that
        ' change passes it.
        SameNames = MyDataSource.DisplayName.Equals(MyNewName)
        If SameNames Then Return True
        If mvarDataSources IsNot Nothing Then
            For Each x As DataSource In mvarDataSources
                If Not x.DataSourceID.Equals(MyDataSource.DataSourceID) AndAlso x.DisplayName.ToUpper.Equals(MyNewName.ToUpper) Then
                    MyErrorInfo = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.Generic, Common.ErrorInfo.ErrorSeverityEnum.Error, 65535, "DataSource by this name already exists.", "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: RenameDatasource()")
                    Return False
                End If
            Next
        End If

        Try
            ' These early returns leave MyErrorInfo unchanged.
            If mvarDataSourcesNode Is Nothing Then Return False
            If mvarDataSourcesNode.ChildNodes Is Nothing Then Return False
            If mvarDataSourcesNode.ChildNodes.Count <= 0 Then Return False
            Dim FoundNode As Xml.XmlElement
            Dim FoundDataSourceNode As Xml.XmlNode
            Dim FoundDisplayname As Xml.XmlNode
            ' The record is found by its DisplayName and DataSourceID children, both compared
            ' ignoring case. Only that element's text is changed, and the other fields stay as
            ' they are.
            For Each FoundNode In mvarDataSourcesNode.ChildNodes
                If FoundNode.Name.Equals(DATA_SOURCE) Then
                    If FoundNode.ChildNodes IsNot Nothing AndAlso FoundNode.ChildNodes.Count > 0 Then
                        ' SelectSingleNode with a bare name looks only at direct children of this
                        ' DataSource element.
                        FoundDisplayname = FoundNode.SelectSingleNode("DisplayName")
                        FoundDataSourceNode = FoundNode.SelectSingleNode("DataSourceID")
                        If FoundDisplayname IsNot Nothing AndAlso FoundDataSourceNode IsNot Nothing Then
                            If FoundDisplayname.InnerText.ToUpper.Equals(MyDataSource.DisplayName.ToUpper) AndAlso
                               FoundDataSourceNode.InnerText.ToUpper.Equals(MyDataSource.DataSourceID.ToUpper) Then
                                Dim OldName As String = FoundDisplayname.InnerText
                                FoundDisplayname.InnerText = MyNewName
                                ' If saving fails, the old name is restored in memory, and the
                                ' exception is rethrown to the outer Catch. The outer Catch then
                                ' fills MyErrorInfo with the exception's message.
                                Try
                                    mvarDocument.Save(mvarConfigFile)
                                Catch
                                    FoundDisplayname.InnerText = OldName
                                    Throw
                                End Try
                                ' The caller's object is renamed only after the file has been
                                ' saved successfully.
                                MyDataSource.DisplayName = MyNewName
                                Return True
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            MyErrorInfo = New Common.ErrorInfo.ApplicationError(Common.ErrorInfo.ErrorTypeEnum.IO, Common.ErrorInfo.ErrorSeverityEnum.Error, 65535, "Cannot rename the datasource." & vbCrLf & ex.Message, "DataSourceClient", "DataSourceClient " & vbCrLf & "Function: RenameDatasource()")
        End Try
        ' Reached when no record matches or after the Catch. In the no-match case MyErrorInfo is
        ' not set.
        Return False
    End Function

    ''' <summary>
    ''' Always returns an empty string.
    ''' </summary>
    Public ReadOnly Property LongTooltip() As String Implements Common.IToolTip.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ShortTooltip() As String Implements Common.IToolTip.ShortTooltip
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The IToolTip member has no body, so calling it changes nothing.
    ''' </summary>
    Public Sub SetToolTip() Implements Common.IToolTip.SetToolTip
    End Sub
End Class
