' Keeps the client's settings in an XML configuration file under RootFolder and exposes parts of
' that file as properties and methods. ReadConfiguration builds the file path. When no file exists
' it creates a starter file through CreateConfigurationFile. Both paths end in ReadDocumentXML,
' which loads the text into mvarDocument, makes sure each expected section element exists under
' Root and caches those elements in fields. The property setters, AddStartPage and
' RegisterSolution then edit the cached nodes and write the whole document back to mvarConfigFile,
' so they rely on ReadDocumentXML having run first. Errors inside these routines are mostly caught
' and discarded rather than reported.
Imports PowerPanels.Repositories
Imports Cydalio.Common


Imports Cydalio.Common.StringHelper
Imports Cydalio.Common.XMLHelper
Imports Cydalio.Common.ErrorInfo


Imports Cydalio.ReportingServices.ObjectModel
Imports System.Security.Principal
Imports Cydalio.OlapServer.Adomd


Imports System.Xml
Imports System.Xml.XPath
Imports System.IO

Partial Public Class SolutionClient
    Implements IToolTip, IColorSchema


#Region " Class Properties "

    ''' <summary>
    ''' Persisted flag held as the SuperToolTip attribute of ConfigurationNode, stored as the text
    ''' CStr gives, so True is written as "True".
    ''' </summary>
    Public Property ShowToolTips() As Boolean
        Get
            Dim MyValue As String

            ' The getter returns False when SuperToolTipNode is Nothing, even if ConfigurationNode
            ' has the attribute. A missing or empty attribute also gives False.
            If Me.SuperToolTipNode Is Nothing Then
                ShowToolTips = False
            Else
                MyValue = CType(Me.ConfigurationNode, XmlElement).GetAttribute("SuperToolTip")
                If Not String.IsNullOrEmpty(MyValue) Then
                    ' CBool accepts "True" or "False" in any case, or a numeric string. Any other
                    ' text raises an exception to the caller, because the getter has no handler.
                    ShowToolTips = CBool(MyValue)
                Else
                    ShowToolTips = False
                End If
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Every assignment rewrites the whole configuration file. A failure in the cast, the
            ' attribute write or the save is swallowed, so the caller gets no sign of it.
            Try
                CType(Me.ConfigurationNode, XmlElement).SetAttribute("SuperToolTip", CStr(value))

                '' Save XML File
                Call XMLHelper.SaveXML(mvarDocument, mvarConfigFile)

            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as ShowToolTips: SaveAsExcelNode gates the read, and the value comes from the
    ''' SaveAsExcel attribute of ConfigurationNode.
    ''' </summary>
    Public Property SaveAsExcel() As Boolean
        Get
            Dim MyValue As String

            If Me.SaveAsExcelNode Is Nothing Then
                SaveAsExcel = False
            Else
                MyValue = CType(Me.ConfigurationNode, XmlElement).GetAttribute("SaveAsExcel")
                If Not String.IsNullOrEmpty(MyValue) Then
                    SaveAsExcel = CBool(MyValue)
                Else
                    SaveAsExcel = False
                End If
            End If
        End Get
        Set(ByVal value As Boolean)
            Try
                CType(Me.ConfigurationNode, XmlElement).SetAttribute("SaveAsExcel", CStr(value))

                '' Save XML File
                Call XMLHelper.SaveXML(mvarDocument, mvarConfigFile)

            Catch ex As Exception
            End Try
        End Set
    End Property

#End Region


#Region " Class Methods "

    ''' <summary>
    ''' Entry point that gets mvarConfigFile and mvarDocument ready. mvarConfigFile is set before
    ''' anything can fail, so later saves target the right path even if loading goes wrong.
    ''' </summary>
    Private Sub ReadConfiguration()
        Try
            Dim MyFileName As String = Me.RootFolder
            Dim MyErr As ApplicationError = Nothing
            Dim MyErrMsg As String
            Dim MyFileExists As Boolean

            '' Build Config File Name
            MyFileName = MyFileName & "\"
            ' With RootFolder "C:\Work", the path becomes "C:\Work\" followed by
            ' CONFIGURATION_FILENAME.
            MyFileName = MyFileName & CONFIGURATION_FILENAME

            '' Save Config File Name
            mvarConfigFile = MyFileName
            MyFileExists = IO.File.Exists(mvarConfigFile)

            If MyFileExists = False Then
                '' Create File
                Call Me.CreateConfigurationFile()
            Else
                '' Read File
                MyErr = Nothing
                MyErrMsg = XMLHelper.ReadFile(mvarConfigFile, MyErr)

                ' The text is parsed only when ReadFile reported no error and returned some text.
                ' Otherwise mvarDocument and the node fields are not set by this call.
                If MyErr Is Nothing AndAlso MyErrMsg <> "" Then
                    Call Me.ReadDocumentXML(MyErrMsg)
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The new file holds one Solution entry whose CDATA is Me.RootFolder. It is then read back through
    ''' ReadDocumentXML, which adds the other sections and sets the node fields.
    ''' </summary>
    Private Sub CreateConfigurationFile()
        Try
            Dim MyErr As Cydalio.Common.ErrorInfo.ApplicationError
            Dim MyData As String

            Dim MyDocument As XmlDocument = New XmlDocument
            Dim MyXmlDeclaration As XmlDeclaration
            Dim MyRoot As XmlElement
            Dim MySolutionsNode As XmlElement
            Dim MySolutionNode As XmlElement
            Dim MySolutionData As XmlCDataSection

            '' Create Root
            MyXmlDeclaration = MyDocument.CreateXmlDeclaration("1.0", "UTF-16", "")
            MyRoot = MyDocument.CreateElement("Root")
            Call MyDocument.AppendChild(MyRoot)
            ' The declaration is inserted before the root so that it is the first node in the
            ' saved file.
            MyDocument.InsertBefore(MyXmlDeclaration, MyRoot)

            '' Create Solutions Node
            MySolutionsNode = MyDocument.CreateElement("Solutions")
            Call MyRoot.AppendChild(MySolutionsNode)

            '' Create Solution Node
            MySolutionNode = MyDocument.CreateElement("Solution")
            Call MySolutionsNode.AppendChild(MySolutionNode)
            MySolutionData = MyDocument.CreateCDataSection(Me.RootFolder)
            Call MySolutionNode.AppendChild(MySolutionData)

            ' Passing False makes the writer overwrite any existing file instead of appending to
            ' it.
            Using MyWriter As New StreamWriter(mvarConfigFile, False, XMLHelper.xmlEncoding)
                MyDocument.Save(MyWriter)
            End Using

            '' Read File
            MyErr = Nothing
            ' MyErr is not checked here. Whatever text ReadFile returns goes to ReadDocumentXML,
            ' which ignores text that fails to parse.
            MyData = XMLHelper.ReadFile(mvarConfigFile, MyErr)

            '' Create System Solution Structure
            Dim MySolution As Solution = New Solution(Me, Me.RootFolder, True)

            '' Create XML Data
            Call Me.ReadDocumentXML(MyData)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ReadDocumentXML(ByVal XMLData As String)
        Dim MyRootNodes As XmlNodeList

        Try
            '' Create MyDocument
            mvarDocument = New XmlDocument
            ' Malformed text makes LoadXml throw, and the handler below catches it. mvarDocument
            ' is then an empty document, while the section fields keep their earlier values.
            Call mvarDocument.LoadXml(XMLData)

            '' Load Configuration
            MyRootNodes = mvarDocument.SelectNodes("Root")
            If MyRootNodes.Count <= 0 Then
                Exit Sub
            Else
                mvarRootNode = MyRootNodes.Item(0)
                If mvarRootNode.Name <> "Root" Then
                    Exit Sub
                Else
                    If mvarRootNode.ChildNodes Is Nothing Then
                        Exit Sub
                    Else
                        ' A Root with no children ends here, before any section is added or the
                        ' file is saved. The section fields then stay as they were, Nothing on a
                        ' first load, and AddStartPage and RegisterSolution do nothing.
                        If mvarRootNode.ChildNodes.Count <= 0 Then
                            Exit Sub
                        Else

                            ' Each section follows a find-or-create pattern: the existing element
                            ' is reused, and a missing one is appended empty to Root. Its
                            ' reference is kept for later edits.
                            mvarSolutionsNode = mvarRootNode.SelectSingleNode("Solutions")
                            If mvarSolutionsNode Is Nothing Then
                                mvarSolutionsNode = mvarDocument.CreateElement("Solutions")
                                Call mvarRootNode.AppendChild(mvarSolutionsNode)
                            End If

                            mvarReportServersNode = mvarRootNode.SelectSingleNode("ReportServers")
                            If mvarReportServersNode Is Nothing Then
                                mvarReportServersNode = mvarDocument.CreateElement("ReportServers")
                                Call mvarRootNode.AppendChild(mvarReportServersNode)
                            End If

                            ' These element names come from class names. If a class is renamed, a
                            ' file written earlier is no longer matched, and a new empty section
                            ' is appended beside the old one.
                            mvarSolutionServersNode = mvarRootNode.SelectSingleNode(GetType(SolutionServers).Name)
                            If mvarSolutionServersNode Is Nothing Then
                                mvarSolutionServersNode = mvarDocument.CreateElement(GetType(SolutionServers).Name)
                                Call mvarRootNode.AppendChild(mvarSolutionServersNode)
                            End If

                            mvarStartPageNode = mvarRootNode.SelectSingleNode("StartPage")
                            If mvarStartPageNode Is Nothing Then
                                mvarStartPageNode = mvarDocument.CreateElement("StartPage")
                                Call mvarRootNode.AppendChild(mvarStartPageNode)
                            End If

                            mvarSolutionPivotStylesNode = mvarRootNode.SelectSingleNode(GetType(SolutionPivotStyles).Name)
                            If mvarSolutionPivotStylesNode Is Nothing Then
                                mvarSolutionPivotStylesNode = mvarDocument.CreateElement(GetType(SolutionPivotStyles).Name)
                                Call mvarRootNode.AppendChild(mvarSolutionPivotStylesNode)
                            End If

                            mvarPivotGraphSettingsNode = mvarRootNode.SelectSingleNode(GetType(Cydalio.Common.Graph.PivotGraphSettings).Name)
                            If mvarPivotGraphSettingsNode Is Nothing Then
                                mvarPivotGraphSettingsNode = mvarDocument.CreateElement(GetType(Cydalio.Common.Graph.PivotGraphSettings).Name)
                                Call mvarRootNode.AppendChild(mvarPivotGraphSettingsNode)
                            End If

                            mvarPowerPanelsRepositoriesNode = mvarRootNode.SelectSingleNode(GetType(PowerPanelsRepositories).Name)
                            If mvarPowerPanelsRepositoriesNode Is Nothing Then
                                mvarPowerPanelsRepositoriesNode = mvarDocument.CreateElement(GetType(PowerPanelsRepositories).Name)
                                Call mvarRootNode.AppendChild(mvarPowerPanelsRepositoriesNode)
                            End If

                            '' Save XML File
                            Using MyWriter As New StreamWriter(mvarConfigFile, False, XMLHelper.xmlEncoding)
                                mvarDocument.Save(MyWriter)
                            End Using

                        End If

                    End If

                End If
            End If

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Replaces all content of the StartPage section with the given XML fragment and saves. It does
    ''' nothing when ReadDocumentXML never set mvarStartPageNode.
    ''' </summary>
    Public Sub AddStartPage(ByVal MyInnerXML As String)
        Try
            Dim MyRegistered As Boolean = Not mvarStartPageNode Is Nothing

            If MyRegistered = True Then

                '' Remove Previous Items
                mvarStartPageNode.InnerXml = String.Empty

                '' Add new InnerXml
                mvarStartPageNode.InnerXml = MyInnerXML

                '' Save XML File
                Call XMLHelper.SaveXML(mvarDocument, mvarConfigFile)

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds a solution to mvarSolutions and rebuilds the Solutions section from the whole
    ''' collection. It returns True after saving. It returns False, with MyError set, on a duplicate
    ''' location, an invalid solution or an exception.
    ''' </summary>
    Public Function RegisterSolution(ByRef MyDatSource As Solution, ByRef MyError As ApplicationError) As Boolean
        Dim MySolutionNode As XmlElement
        Dim MyCDataSection As XmlCDataSection

        ' These two early exits return False without assigning MyError, so the caller may see
        ' Nothing there.
        If mvarSolutions Is Nothing Then
            RegisterSolution = False
            Exit Function
        ElseIf mvarSolutionsNode Is Nothing Then
            RegisterSolution = False
            Exit Function
        End If

        '' Check Location
        If mvarSolutions.Count > 0 Then
            For Each MySolution As Solution In mvarSolutions
                ' The comparison ignores case: "C:\Work\Sales" and "c:\work\sales" count as the
                ' same location.
                If MySolution.DisplayLocation.ToUpper.Equals(MyDatSource.DisplayLocation.ToUpper) Then
                    MyError = New ApplicationError(ErrorTypeEnum.ApplicationError, ErrorSeverityEnum.Error, 65535, "Solution with this location already exists.", "SolutionClient" _
                   , "SolutionClient " & vbNewLine & "Function: RegisterSolution()")
                    RegisterSolution = False
                    Exit Function
                End If
            Next
        End If

        '' Check Solution
        If Not MyDatSource.IsValid Then
            MyError = New ApplicationError(ErrorTypeEnum.ApplicationError, ErrorSeverityEnum.Error, 65535, "Solution is not valid.", "SolutionClient" _
           , "SolutionClient " & vbNewLine & "Function: RegisterSolution()")
            RegisterSolution = False
            Exit Function
        End If

        Try
            '' Remove Previous Items
            If Not mvarSolutionsNode Is Nothing Then
                ' The section is rebuilt from scratch, so the file always mirrors the in-memory
                ' collection rather than accumulating entries.
                mvarSolutionsNode.InnerXml = String.Empty
            End If


            '' Add to Solutions Node
            Call mvarSolutions.Add(MyDatSource)

            '' Add Solutions
            If mvarSolutions.Count > 0 Then

                For Each MySolution As Solution In mvarSolutions

                    ' Solutions that are in the collection but not valid stay in memory and are
                    ' left out of the file.
                    If MySolution.IsValid Then

                        ''Create new Solution Node
                        MySolutionNode = mvarDocument.CreateElement("Solution")

                        '' Update Solutions Node
                        Call mvarSolutionsNode.AppendChild(MySolutionNode)

                        MyCDataSection = mvarDocument.CreateCDataSection(MySolution.DisplayLocation)
                        Call MySolutionNode.AppendChild(MyCDataSection)

                    End If

                Next

            End If

            '' Save XML File
            Call XMLHelper.SaveXML(mvarDocument, mvarConfigFile)

            '' Set Return Value
            RegisterSolution = True

        Catch ex As Exception
            ' Any failure during the rebuild or save reports the same message as the validity
            ' check. If it happens after Add, the collection already holds the new solution.
            MyError = New ApplicationError(ErrorTypeEnum.ApplicationError, ErrorSeverityEnum.Error, 65535, "Solution is not valid.", "SolutionClient" _
           , "SolutionClient " & vbNewLine & "Function: RegisterSolution()")
            RegisterSolution = False
        End Try
    End Function

#End Region


End Class
