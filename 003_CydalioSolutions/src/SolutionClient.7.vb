' Keeps the client's registered solutions and report servers in step with the XML configuration
' document, and saves that document to mvarConfigFile after each successful change. Registering a
' report server appends one new element under the report-server node. Unregistering removes the
' item from the in-memory list, clears the matching node and rebuilds it from what is left, so the
' file follows the list order. Each method needs both the list and its XML node to be set and
' returns False when either is Nothing. OLAP connection events are passed straight on as
' ConnectionEvent.
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.ReportingServices.ObjectModel
Imports Cydalio.Connectors.Olap


Partial Public Class SolutionClient
    Implements Cydalio.Common.IToolTip
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Removes a solution from the registered list and rewrites the whole Solutions node from the
    ''' solutions that remain.
    ''' </summary>
    Public Function UnRegisterSolution(ByRef MyDatSource As Solution, ByRef MyError As ApplicationError) As Boolean

        Dim mySolutionFound As Boolean
        Dim mySource As Solution
        Dim myElement As Xml.XmlElement
        Dim myCDataSection As Xml.XmlCDataSection
        Dim myInternalSource As Solution


        If mvarSolutions Is Nothing Then
            Return False

        ElseIf mvarSolutionsNode Is Nothing Then
            Return False

        Else

            ' An empty list leaves mySolutionFound False, so the call ends below as "not
            ' registered".
            If mvarSolutions.Count > 0 Then
                For Each mySource In mvarSolutions
                    ' Locations are matched case-insensitively by upper-casing both sides with the
                    ' current culture, and DisplayLocation is the same text that is written to the file.
                    If mySource.DisplayLocation.ToUpper.Equals(MyDatSource.DisplayLocation.ToUpper) Then
                        mySolutionFound = True
                        Exit For
                    End If
                Next
            End If

            ' A location no registered solution has counts as already gone: the call succeeds
            ' without touching the document or the file.
            If Not mySolutionFound Then Return True
        End If


        ' If any step below throws, the exception is swallowed and the function returns its
        ' default of False, with MyError left unchanged.
        Try

            'unregister solution

            mvarSolutions.Remove(MyDatSource)

            If Not (mvarSolutionsNode Is Nothing) Then
                ' RemoveAll drops every child of the node, and its attributes, which is why each
                ' remaining solution has to be written again below.
                mvarSolutionsNode.RemoveAll()
            End If

            If mvarSolutions.Count > 0 Then

                For Each myInternalSource In mvarSolutions

                    ' Only valid solutions are written back. An invalid one stays in mvarSolutions
                    ' but is left out of the saved file.
                    If myInternalSource.IsValid Then
                        myElement = mvarDocument.CreateElement("Solution")
                        mvarSolutionsNode.AppendChild(myElement)
                        myCDataSection = mvarDocument.CreateCDataSection(myInternalSource.DisplayLocation)
                        myElement.AppendChild(myCDataSection)
                    End If

                Next

            End If

            mvarDocument.Save(mvarConfigFile)
            Return True

        Catch ex As Exception


        End Try

    End Function

    ''' <summary>
    ''' Builds a ReportServer from a name and URL, adds it to the document and the list, and saves.
    ''' If a server with that name already exists, compared case-insensitively, it returns True at
    ''' once and MyServer keeps whatever the caller passed in.
    ''' </summary>
    Public Function RegisterReportServer(ByRef MyServer As ReportingServices.ObjectModel.ReportServer, ByVal MyServerName As String, ByVal MyURL As String, ByRef MyErrorInfo As ApplicationError) As Boolean


        Dim reportServer1 As ReportingServices.ObjectModel.ReportServer


        Dim myCDataSection As Xml.XmlCDataSection
        Dim myElement As Xml.XmlElement
        If mvarReportServers Is Nothing Then Return False
        If mvarReportServersNode Is Nothing Then Return False


        If mvarReportServers.Count > 0 Then
            For Each reportServer1 In mvarReportServers

                If reportServer1.Name.ToUpper.Equals(MyServerName.ToUpper) Then
                    Return True
                End If
            Next

        End If

        Try

            ' The new instance is handed back to the caller through the ByRef parameter. It is made
            ' first: a URL that is no URI fails here, before anything is written.
            MyServer = Nothing
            MyServer = New Cydalio.ReportingServices.ObjectModel.ReportServer(MyServerName, MyURL)

            'create the ReportServer element
            Dim myServerElement As Xml.XmlElement = mvarDocument.CreateElement("ReportServer")
            ' Each server becomes a ReportServer element with DisplayName and Url children, both
            ' held as CDATA so that markup characters in the text need no escaping.
            mvarReportServersNode.AppendChild(myServerElement)

            myElement = mvarDocument.CreateElement("DisplayName")
            myServerElement.AppendChild(myElement)
            myCDataSection = mvarDocument.CreateCDataSection(MyServerName)
            myElement.AppendChild(myCDataSection)

            myElement = mvarDocument.CreateElement("Url")
            myServerElement.AppendChild(myElement)
            myCDataSection = mvarDocument.CreateCDataSection(MyURL)
            myElement.AppendChild(myCDataSection)

            ' The list is updated only after the XML has been built, so a failure while building
            ' leaves mvarReportServers unchanged.
            mvarReportServers.Add(MyServer)

            mvarDocument.Save(mvarConfigFile)
            Return True

        Catch ex As Exception
            ' Any failure, from constructing the server to saving the file, is reported as a
            ' runtime error with code 65535 and returns False.
            MyErrorInfo = New ApplicationError(ErrorTypeEnum.RuntimeError, ErrorSeverityEnum.Error, 65535, "Report Server is not valid.", "SolutionClient", "SolutionClient " & vbNewLine & "Function: RegisterReportServer()")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Same as the overload above, but it stores the caller's own ReportServer instance instead of
    ''' creating one. A name that is already registered returns True without adding anything.
    ''' </summary>
    Public Function RegisterReportServer(ByRef MyCategory As ReportServer, ByRef MyErrorInfo As ApplicationError) As Boolean

        Dim reportServer1 As ReportingServices.ObjectModel.ReportServer


        Dim myCDataSection As Xml.XmlCDataSection
        Dim myElement As Xml.XmlElement
        If mvarReportServers Is Nothing Then Return False
        If mvarReportServersNode Is Nothing Then Return False


        If mvarReportServers.Count > 0 Then
            For Each reportServer1 In mvarReportServers
                If reportServer1.Name.ToUpper.Equals(MyCategory.Name.ToUpper) Then
                    Return True
                End If
            Next


        End If


        Try


            'create the ReportServer element
            Dim myServerElement As Xml.XmlElement = mvarDocument.CreateElement("ReportServer")
            mvarReportServersNode.AppendChild(myServerElement)

            myElement = mvarDocument.CreateElement("DisplayName")
            myServerElement.AppendChild(myElement)
            myCDataSection = mvarDocument.CreateCDataSection(MyCategory.Name)
            myElement.AppendChild(myCDataSection)

            myElement = mvarDocument.CreateElement("Url")
            myServerElement.AppendChild(myElement)
            myCDataSection = mvarDocument.CreateCDataSection(MyCategory.Url)
            myElement.AppendChild(myCDataSection)

            mvarReportServers.Add(MyCategory)

            mvarDocument.Save(mvarConfigFile)
            Return True

        Catch ex As Exception
            MyErrorInfo = New ApplicationError(ErrorTypeEnum.RuntimeError, ErrorSeverityEnum.Error, 65535, "Report Server is not valid.", "SolutionClient", "SolutionClient " & vbNewLine & "Function: RegisterReportServer()")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Unlike UnRegisterSolution, an empty list returns False here rather than counting as already
    ''' removed.
    ''' </summary>
    Public Function UnRegisterReportServer(ByRef MyCategory As ReportServer, ByRef MyErrorInfo As ApplicationError) As Boolean
        Dim MyRange As Integer

        Dim myServerElement As Xml.XmlElement
        Dim myCDataSection As Xml.XmlCDataSection
        Dim myElement As Xml.XmlElement
        If mvarReportServers Is Nothing Then
            Return False
        ElseIf mvarReportServers.Count <= 0 Then
            Return False
        ElseIf mvarReportServersNode Is Nothing Then
            Return False
        End If

        Try

            ' There is no lookup by name first. The node is rebuilt from the list and saved
            ' whether or not Remove found the item.
            mvarReportServers.Remove(MyCategory)
            mvarReportServersNode.RemoveAll()

            If mvarReportServers.Count > 0 Then

                ' Rebuilds by index and writes every remaining server, with no validity filter.
                ' For example, removing the second of three servers leaves two ReportServer
                ' elements, in list order.
                For MyRange = 0 To mvarReportServers.Count - 1

                    myServerElement = mvarDocument.CreateElement("ReportServer")
                    mvarReportServersNode.AppendChild(myServerElement)

                    myElement = mvarDocument.CreateElement("DisplayName")
                    myServerElement.AppendChild(myElement)
                    myCDataSection = mvarDocument.CreateCDataSection(mvarReportServers.Item(MyRange).Name)
                    myElement.AppendChild(myCDataSection)

                    myElement = mvarDocument.CreateElement("Url")
                    myServerElement.AppendChild(myElement)
                    myCDataSection = mvarDocument.CreateCDataSection(mvarReportServers.Item(MyRange).Url)
                    myElement.AppendChild(myCDataSection)

                Next

            End If

            mvarDocument.Save(mvarConfigFile)
            Return True

        Catch ex As Exception
            MyErrorInfo = New ApplicationError(ErrorTypeEnum.RuntimeError, ErrorSeverityEnum.Error, 65535, "Report Server is not valid.", "SolutionClient", "SolutionClient " & vbNewLine & "Function: RegisterReportServer()")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Relays the OLAP server's connection notification unchanged, so listeners on this class
    ''' receive the original sender, state and data.
    ''' </summary>
    Private Sub OnOlapClientConnectionEvent(ByVal MySender As Connectors.Olap.Server, ByVal MyConnectionEnum As Connectors.Olap.ConnectionEnum, ByRef MyData As Object)
        RaiseEvent ConnectionEvent(MySender, MyConnectionEnum, MyData)

    End Sub


End Class
