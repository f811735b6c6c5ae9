' Loads and registers PowerPanels repository definitions kept as XML inside a configuration
' document. The PowerPanelsRepositories property turns the child elements of
' mvarPowerPanelsRepositoriesNode into repository objects, caching them in
' mvarPowerPanelsRepositories. RegisterPowerPanelsRepository writes a new entry into the same
' node, adds it to that cached collection and saves mvarDocument to mvarConfigFile, so memory and
' file stay in step. The property must be read before registering, because registration returns
' False while the collection field is still Nothing.
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Common.Classes
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.ErrorInfo.ErrorCodes
Imports Cydalio.Common.ErrorInfo.ErrorList
Imports Cydalio.Common.Forms
Imports Cydalio.Solutions.OlapServers
Imports Cydalio.Solutions.Security.Roles
Imports PowerPanels.Repositories
Imports System.Drawing

Partial Public Class SolutionClient
    Implements IToolTip
    Implements Cydalio.Common.IColorSchema

#Region "Public Properties"

    ''' <summary>
    ''' Creates the collection on first use and fills it from the XML node only while it is empty;
    ''' afterwards the cached objects are returned without rereading the document.
    ''' </summary>
    Public ReadOnly Property PowerPanelsRepositories() As PowerPanels.Repositories.PowerPanelsRepositories
        Get
1:          If mvarPowerPanelsRepositories Is Nothing Then
3:              mvarPowerPanelsRepositories = New PowerPanels.Repositories.PowerPanelsRepositories
4:          End If

            ' Once any entry has loaded, the XML is not parsed again. If parsing yields nothing,
            ' the collection stays empty and every later read parses the node again.
            If mvarPowerPanelsRepositories.Count > 0 Then
                Return mvarPowerPanelsRepositories
            End If

5:          If mvarPowerPanelsRepositoriesNode Is Nothing Then
6:              Return mvarPowerPanelsRepositories
8:          End If

9:          If mvarPowerPanelsRepositoriesNode.ChildNodes Is Nothing Then
10:             Return mvarPowerPanelsRepositories
11:         End If

12:         If mvarPowerPanelsRepositoriesNode.ChildNodes.Count <= 0 Then
13:             Return mvarPowerPanelsRepositories
15:         End If

            ' Any exception ends parsing quietly. Entries added before the failure are kept and
            ' returned, and the caller gets no sign that loading stopped early.
            Try
16:             For Each mvarPowerPanelsRepositoryNode As XmlNode In mvarPowerPanelsRepositoriesNode
17:                 Dim mvarDataBaseName As String = String.Empty
18:                 Dim mvarServerName As String = String.Empty
19:                 Dim mvarPassword As String = String.Empty
20:                 Dim mvarDisplayName As String = String.Empty
21:                 Dim mvarUserName As String = String.Empty
22:                 Dim mvarDomainName As String = String.Empty
23:                 If String.Equals(mvarPowerPanelsRepositoryNode.Name, GetType(PowerPanels.Repositories.PowerPanelsRepository).Name) AndAlso mvarPowerPanelsRepositoryNode.ChildNodes.Count > 0 Then
24:                     For Each mvarElementNode As XmlNode In mvarPowerPanelsRepositoryNode.ChildNodes
25:                         Dim mvarElementName As String = mvarElementNode.Name
26:                         If (mvarElementName = "ServerName") Then
27:                             If Not mvarElementNode.ChildNodes Is Nothing Then
28:                                 If mvarElementNode.ChildNodes.Count > 0 Then
29:                                     If mvarElementNode.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
30:                                         mvarServerName = CType(mvarElementNode.ChildNodes(0), XmlCDataSection).Value
31:                                     End If
33:                                 End If
39:                             End If
40:                         ElseIf (mvarElementName = "Password") Then
41:                             If Not mvarElementNode.ChildNodes Is Nothing Then
42:                                 If mvarElementNode.ChildNodes.Count > 0 Then
43:                                     If mvarElementNode.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
44:                                         mvarPassword = CType(mvarElementNode.ChildNodes(0), XmlCDataSection).Value
45:                                     End If
47:                                 End If
53:                             End If
54:                         ElseIf (mvarElementName = "DatabaseName") Then
55:                             If Not mvarElementNode.ChildNodes Is Nothing Then
56:                                 If mvarElementNode.ChildNodes.Count > 0 Then
57:                                     If mvarElementNode.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
58:                                         mvarDataBaseName = CType(mvarElementNode.ChildNodes(0), XmlCDataSection).Value
59:                                     End If
61:                                 End If
67:                             End If
68:                         ElseIf (mvarElementName = "DisplayName") Then
69:                             If Not mvarElementNode.ChildNodes Is Nothing Then
70:                                 If mvarElementNode.ChildNodes.Count > 0 Then
71:                                     If mvarElementNode.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
72:                                         mvarDisplayName = CType(mvarElementNode.ChildNodes(0), XmlCDataSection).Value
73:                                     End If
75:                                 End If
81:                             End If
82:                         ElseIf (mvarElementName = "DomainName") Then
83:                             If Not mvarElementNode.ChildNodes Is Nothing Then
84:                                 If mvarElementNode.ChildNodes.Count > 0 Then
85:                                     If mvarElementNode.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
86:                                         mvarDomainName = CType(mvarElementNode.ChildNodes(0), XmlCDataSection).Value
87:                                     End If
89:                                 End If
95:                             End If
96:                         ElseIf (mvarElementName = "UserName") Then
97:                             If Not mvarElementNode.ChildNodes Is Nothing Then
98:                                 If mvarElementNode.ChildNodes.Count > 0 Then
99:                                     If mvarElementNode.ChildNodes(0).GetType Is GetType(XmlCDataSection) Then
100:                                         mvarUserName = CType(mvarElementNode.ChildNodes(0), XmlCDataSection).Value
101:                                     End If
103:                                 End If
109:                             End If
110:                         End If
111:                     Next
112:                 End If
113:                 If String.IsNullOrEmpty(mvarDomainName) Then mvarDomainName = Environment.UserDomainName
114:                 If String.IsNullOrEmpty(mvarDisplayName) OrElse String.IsNullOrEmpty(mvarDomainName) OrElse String.IsNullOrEmpty(mvarServerName) OrElse String.IsNullOrEmpty(mvarDataBaseName) Then

115:                 Else
116:                     mvarPowerPanelsRepositories.Add(New PowerPanels.Repositories.PowerPanelsRepository(mvarDisplayName, mvarDomainName, mvarServerName, mvarDataBaseName, mvarUserName, mvarPassword))
117:                 End If
118:             Next
119:         Catch e As Exception
120:         End Try
121:         Return mvarPowerPanelsRepositories

        End Get
    End Property

#End Region


#Region "Public Methods"

    ''' <summary>
    ''' Returns True only when the entry has been written into the document, added to the collection
    ''' and saved to disk. MyErrorInfo is set for a duplicate name or an exception. It is left
    ''' unchanged when the method returns False because the collection or the node is Nothing.
    ''' </summary>
    Public Function RegisterPowerPanelsRepository(ByRef MyRepository As PowerPanels.Repositories.PowerPanelsRepository, ByRef MyErrorInfo As Cydalio.Common.ErrorInfo.ApplicationError) As Boolean

1:      If mvarPowerPanelsRepositories Is Nothing Then
2:          Return False
3:      End If
        ' Without the parent node there is nowhere to append the new element, so registration
        ' fails before the duplicate check runs.
        If mvarPowerPanelsRepositoriesNode Is Nothing Then
            Return False
        End If
4:      If mvarPowerPanelsRepositories.Count > 0 Then
8:          Dim found As Boolean = False
9:          For Each mvarRepository As PowerPanels.Repositories.PowerPanelsRepository In mvarPowerPanelsRepositories
10:             If String.Equals(mvarRepository.DisplayName.ToUpper, MyRepository.DisplayName.ToUpper) Then
11:                 found = True
13:             End If
14:         Next
15:         If found Then
16:             MyErrorInfo = New Cydalio.Common.ErrorInfo.ApplicationError( _
            Cydalio.Common.ErrorInfo.ErrorTypeEnum.ApplicationError, _
            Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, _
            65535, _
            "Report Server by this name already registered.", _
            "SolutionClient", _
            "SolutionClient " & vbCrLf & "Function: RegisterReportServer()")
17:             Return False
18:         End If
        End If
            ' The duplicate check above compares display names with ToUpper, so "Sales" and
            ' "SALES" count as the same repository.
            Try
                Dim mvarPowerPanelsRepositoryNode As XmlElement
                ' The element is named after the PowerPanelsRepository type, which is the same
                ' name the property getter filters on. Renaming that class would cause entries
                ' already saved under the old name to be skipped when loading.
                mvarPowerPanelsRepositoryNode = CType(mvarDocument.CreateElement(GetType(PowerPanels.Repositories.PowerPanelsRepository).Name), XmlElement)
                Dim mvarElementNode As XmlElement
                Dim mvarElementData As XmlCDataSection

                ' The element is attached before its children are built, so each field becomes
                ' part of mvarDocument as soon as it is appended to this element.
                mvarPowerPanelsRepositoriesNode.AppendChild(mvarPowerPanelsRepositoryNode)

                ' Fields are written as DisplayName, DomainName, ServerName, DatabaseName,
                ' UserName, Password. The reader matches them by name, not by position, so this
                ' order has no effect on loading.
                mvarElementNode = CType(mvarDocument.CreateElement("DisplayName"), XmlElement)
                mvarPowerPanelsRepositoryNode.AppendChild(mvarElementNode)
                ' The value must go in a CDATA section because the reader takes only a first child
                ' that is an XmlCDataSection. A plain text value such as
                ' <DisplayName>Sales</DisplayName> would load as empty.
                mvarElementData = mvarDocument.CreateCDataSection(MyRepository.DisplayName)
                mvarElementNode.AppendChild(mvarElementData)

                mvarElementNode = CType(mvarDocument.CreateElement("DomainName"), XmlElement)
                mvarPowerPanelsRepositoryNode.AppendChild(mvarElementNode)
                ' A blank domain written here is replaced with Environment.UserDomainName when the
                ' file is read back.
                mvarElementData = mvarDocument.CreateCDataSection(MyRepository.DomainName)
                mvarElementNode.AppendChild(mvarElementData)

                mvarElementNode = CType(mvarDocument.CreateElement("ServerName"), XmlElement)
                mvarPowerPanelsRepositoryNode.AppendChild(mvarElementNode)
                mvarElementData = mvarDocument.CreateCDataSection(MyRepository.ServerName)
                mvarElementNode.AppendChild(mvarElementData)

                mvarElementNode = CType(mvarDocument.CreateElement("DatabaseName"), XmlElement)
                mvarPowerPanelsRepositoryNode.AppendChild(mvarElementNode)
                ' DisplayName, DomainName, ServerName and DatabaseName must be non-empty for the
                ' getter to rebuild this entry. If any is empty, the entry is saved but skipped on
                ' the next load.
                mvarElementData = mvarDocument.CreateCDataSection(MyRepository.DatabaseName)
                mvarElementNode.AppendChild(mvarElementData)

                mvarElementNode = CType(mvarDocument.CreateElement("UserName"), XmlElement)
                mvarPowerPanelsRepositoryNode.AppendChild(mvarElementNode)
                mvarElementData = mvarDocument.CreateCDataSection(MyRepository.UserName)
                mvarElementNode.AppendChild(mvarElementData)

                mvarElementNode = CType(mvarDocument.CreateElement("Password"), XmlElement)
                mvarPowerPanelsRepositoryNode.AppendChild(mvarElementNode)
                ' UserName and Password may be empty. Loading passes them through to the
                ' constructor as they are.
                mvarElementData = mvarDocument.CreateCDataSection(MyRepository.Password)
                mvarElementNode.AppendChild(mvarElementData)

                ' Adding to the cached collection keeps the property result current without a
                ' reparse, since the getter does not reread the XML once the collection has items.
                ' This happens before Save, so if saving throws, the collection and document
                ' already hold the entry while the method returns False.
                mvarPowerPanelsRepositories.Add(MyRepository)
                ' The whole document is written to mvarConfigFile, so any other pending changes in
                ' mvarDocument are saved along with this entry.
                mvarDocument.Save(mvarConfigFile)
                ' A later call with the same display name now fails the duplicate check, because
                ' this repository is in the collection.
                Return True
            Catch ex As Exception
19:             MyErrorInfo = New Cydalio.Common.ErrorInfo.ApplicationError( _
           Cydalio.Common.ErrorInfo.ErrorTypeEnum.ApplicationError, _
           Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Critical, _
           65535, _
           "Report Server is not valid.", _
           "SolutionClient", _
           "SolutionClient " & vbCrLf & "Function: RegisterReportServer()")
20:             Return False
            End Try
    End Function
#End Region

End Class
