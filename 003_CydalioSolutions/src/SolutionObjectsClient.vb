' Keeps a per-user XML store of OLAP solution objects in step with an in-memory object tree. The
' constructor makes sure the folder exists, then either writes a skeleton file or reads the
' existing one. Both paths end in ReadDocumentXML, which sets the shared document and its
' SolutionServers node. The SolutionServers property turns that node's child elements into
' SolutionServer objects on first use, and the name lookups walk down server, database, cube,
' dimension and hierarchy, each calling the level above. SaveDocument goes the other way,
' serializing the whole tree back to the file, and every lookup that creates an object calls it at
' once.
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap

Imports System.Text
Imports System.Xml

''' <summary>
''' Loads the per-user file PowerPanels\SolutionObjects.Cydalio under the Personal folder once, at
''' construction, and keeps it as an XmlDocument. The lookups find objects by name in memory,
''' resolving each level through its parent, and create and save any that are missing.
''' </summary>
Public Class SolutionObjectsClient

    ''' <summary>
    ''' The Personal folder plus "\PowerPanels", set once in the constructor; ReadConfiguration
    ''' builds the file path from it through RootFolder.
    ''' </summary>
    Private mvarRootFolder As String
    ''' <summary>
    ''' Full path of the store file, empty until ReadConfiguration sets it; the load, the skeleton
    ''' creation and SaveDocument all overwrite this same file.
    ''' </summary>
    Private mvarConfigFile As String

    ''' <summary>
    ''' Stays Nothing when the file cannot be read or parsed; SaveDocument then exits without
    ''' writing, so created objects live only in memory.
    ''' </summary>
    Private mvarDocument As System.Xml.XmlDocument
    ''' <summary>
    ''' The SolutionServers element directly under Root; it is the source for the lazy parse in
    ''' SolutionServers and the target that SaveDocument clears and rebuilds.
    ''' </summary>
    Private mvarSolutionServersNode As System.Xml.XmlNode = Nothing

    Private Const CONFIGURATION_FILENAME As String = "SolutionObjects.Cydalio"

    ''' <summary>
    ''' Cached server collection, created on demand by the SolutionServers and SolutionServer
    ''' properties and filled from the XML node only while it is empty.
    ''' </summary>
    Private mvarSolutionServers As SolutionServers
    Private mvarSolutionClient As SolutionClient

  Public Sub New(ByVal MySolutionClient As SolutionClient)
    Dim strApplicationDataFolder As String
    ' The Do ... Exit Do block runs its body once; it only gives the body a structured early exit.
    do

      mvarSolutionClient = MySolutionClient

      ' SpecialFolder.Personal is the user's documents folder, so with a documents folder of
      ' D:\Docs the root becomes D:\Docs\PowerPanels.
      strApplicationDataFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
      mvarRootFolder = strApplicationDataFolder & "\PowerPanels"

      Try
        ' A failure to create the folder is swallowed here; the StreamWriter in
        ' CreateConfigurationFile then fails on the missing directory inside its own catch, and
        ' the document stays Nothing.
        If IO.Directory.Exists(mvarRootFolder) = False Then
          Dim directory As IO.DirectoryInfo
          directory = New System.IO.DirectoryInfo(mvarRootFolder)
          directory.Create()
        End If
      Catch ex As Exception

      End Try

      mvarConfigFile = String.Empty

      ' Must follow the assignment of mvarRootFolder, because the path is built from RootFolder.
      ReadConfiguration()

      exit do
    Loop

  End Sub

  ''' <summary>
  ''' Builds the path RootFolder\SolutionObjects.Cydalio. Any exception is swallowed and leaves the
  ''' document unset.
  ''' </summary>
  Private Sub ReadConfiguration()

    do
      Try

        Dim strPath As String = Me.RootFolder

        strPath &= "\"

        strPath &= CONFIGURATION_FILENAME

        mvarConfigFile = strPath

        ' A missing file is replaced by a skeleton that CreateConfigurationFile parses itself, so
        ' Exit Do skips the second read below.
        If IO.File.Exists(mvarConfigFile) = False Then
          CreateConfigurationFile()
          Exit Do
        End If

        Dim objException As ApplicationError = Nothing

        ' ReadFile reports trouble through objException, which starts as Nothing and is checked
        ' next instead of relying on an exception.
        Dim strConfig As String = XMLHelper.ReadFile(mvarConfigFile, objException)

        ' A reported error or empty text leaves mvarDocument and the node unset; lookups still
        ' create objects, but none of them are saved.
        If objException Is Nothing AndAlso strConfig <> "" Then
          ReadDocumentXML(strConfig)
        End If

      Catch ex As Exception

      End Try
      exit do
    Loop
  End Sub

  ''' <summary>
  ''' Parses the file text, makes sure a SolutionServers element exists under Root, and writes the
  ''' document straight back to the file, so every successful load rewrites the file.
  ''' </summary>
  Private Sub ReadDocumentXML(ByVal XMLData As String)
    Do
      Try

        Me.mvarDocument = New System.Xml.XmlDocument()
        ' With no resolver, LoadXml does not fetch external DTDs or entities named in the file.
        Me.mvarDocument.XmlResolver = Nothing

        Me.mvarDocument.LoadXml(XMLData)

        Dim xmlRoots As System.Xml.XmlNodeList
        ' GetElementsByTagName searches the whole document in document order, so item 0 is the
        ' first Root element found at any depth.
        xmlRoots = Me.mvarDocument.GetElementsByTagName("Root")

        If xmlRoots.Count <= 0 Then Exit Do

        Dim xmlRoot As System.Xml.XmlNode
        xmlRoot = xmlRoots.Item(0)

        If xmlRoot.Name <> "Root" Then Exit Do

        ' A Root with no children, for example a file holding only <Root/>, exits before the node
        ' is set; the document is loaded but mvarSolutionServersNode stays Nothing, so
        ' SaveDocument never writes.
        If xmlRoot.ChildNodes Is Nothing Then Exit Do

        If xmlRoot.ChildNodes.Count <= 0 Then Exit Do

        ' The type name acts as a relative XPath step, selecting the first direct child element
        ' named SolutionServers.
        Me.mvarSolutionServersNode = _
          xmlRoot.SelectSingleNode( _
          GetType(SolutionServers).Name)

        ' A Root that has other children but no SolutionServers element gets an empty one
        ' appended, and the save below persists it.
        If Me.mvarSolutionServersNode Is Nothing Then
          Me.mvarSolutionServersNode = _
            Me.mvarDocument.CreateElement(GetType(SolutionServers).Name)
          xmlRoot.AppendChild(Me.mvarSolutionServersNode)
        End If

        ' Append is False, so the file is overwritten in the system's default ANSI code page;
        ' saving through a TextWriter writes that writer's encoding into the XML declaration.
        Dim myWriter As System.IO.StreamWriter = New System.IO.StreamWriter(mvarConfigFile, False, System.Text.Encoding.Default)

        Try
          Me.mvarDocument.Save(myWriter)
        Finally
          ' The Finally closes the file even when Save throws; the exception then reaches the
          ' outer catch and is swallowed.
          If Not myWriter Is Nothing Then myWriter.Dispose()
        End Try

      Catch ex As Exception

      End Try
      exit do
    Loop
  End Sub

  ''' <summary>
  ''' Writes a skeleton of a declaration, Root and an empty SolutionServers element, then reads it
  ''' back and passes it through ReadDocumentXML, so new and existing files set the shared fields
  ''' along the same path.
  ''' </summary>
  Private Sub CreateConfigurationFile()

    do

      Try
        Dim xmlDocument As New System.Xml.XmlDocument


        Dim xmlDeclaration As XmlDeclaration = xmlDocument.CreateXmlDeclaration("1.0", "UTF-16", "")

        Dim xmlRoot As System.Xml.XmlElement = xmlDocument.CreateElement("Root")
        xmlDocument.AppendChild(xmlRoot)

        ' InsertBefore puts the declaration ahead of Root, making it the document's first node as
        ' XML requires.
        xmlDocument.InsertBefore(xmlDeclaration, xmlRoot)

        Dim xmlSolutionServers As XmlElement

        xmlSolutionServers = xmlDocument.CreateElement(GetType(SolutionServers).Name)
        xmlRoot.AppendChild(xmlSolutionServers)


        Dim myWriter As System.IO.StreamWriter = New System.IO.StreamWriter(mvarConfigFile, False, System.Text.Encoding.Default)

        Try
          xmlDocument.Save(myWriter)
        Finally
          If Not myWriter Is Nothing Then myWriter.Dispose()
        End Try


        ' The reported error is not checked here; whatever ReadFile returns goes to
        ' ReadDocumentXML, whose own catch absorbs a failed parse.
        Dim objException As ApplicationError = Nothing

        Dim strConfig As String = XMLHelper.ReadFile(mvarConfigFile, objException)

        ReadDocumentXML(strConfig)


      Catch ex As Exception

      End Try
      exit do
    Loop
  End Sub

  ''' <summary>
  ''' Serializes the in-memory tree into the XML document and writes it to disk; it does nothing
  ''' when the document or the SolutionServers node was never set.
  ''' </summary>
  Public Sub SaveDocument()

    Do
      Try

        If Me.mvarDocument Is Nothing Then Exit Sub
        If Me.mvarSolutionServersNode Is Nothing Then Exit Sub

        ' The whole server subtree is cleared and rebuilt from the in-memory objects, so anything
        ' in the file that the object model does not hold is dropped on save. Me.SolutionServers
        ' is read before this clear, because its lazy load parses this same node.
        Dim objServers As SolutionServers = Me.SolutionServers
        Me.mvarSolutionServersNode.RemoveAll()

        Dim xmlCData As System.Xml.XmlCDataSection
        Dim xmlData As XmlElement
        Dim xmlItem As XmlElement
        Dim xmlChildItem As XmlElement
        Dim xmlGroupItem As XmlElement

        ' Element names come from GetType(...).Name of each solution class, so renaming one of
        ' these classes changes the file format and stops the existing parse in SolutionServers,
        ' which matches on GetType(SolutionServer).Name.
        For Each objItem As SolutionServer In objServers
          xmlItem = Me.mvarDocument.CreateElement(GetType(SolutionServer).Name)

          Me.mvarSolutionServersNode.AppendChild(xmlItem)

          xmlData = Me.mvarDocument.CreateElement("DisplayName")
          xmlItem.AppendChild(xmlData)

          ' Text values are stored as CDATA, so characters such as < and & in names and
          ' expressions are written without entity escaping.
          xmlCData = Me.mvarDocument.CreateCDataSection(objItem.Name)
          xmlData.AppendChild(xmlCData)

          xmlGroupItem = Me.mvarDocument.CreateElement(GetType(SolutionDatabases).Name)
          xmlItem.AppendChild(xmlGroupItem)

          ' Nesting written per server: SolutionDatabases, then SolutionDatabase, SolutionCubes
          ' and SolutionCube, and under each cube four groups (dimensions, measure groups, named
          ' set groups and subquery groups).
          For Each objChild As SolutionDatabase In objItem.SolutionDatabases

            xmlChildItem = Me.mvarDocument.CreateElement(GetType(SolutionDatabase).Name)
            xmlGroupItem.AppendChild(xmlChildItem)

            xmlData = Me.mvarDocument.CreateElement("DisplayName")
            xmlChildItem.AppendChild(xmlData)

            xmlCData = Me.mvarDocument.CreateCDataSection(objChild.Name)
            xmlData.AppendChild(xmlCData)

            Dim xmlCubeItems As XmlElement
            Dim xmlCubeItem As XmlElement
            Dim xmlMeasureGroupItems As XmlElement
            Dim xmlMeasureGroupItem As XmlElement
            Dim xmlMeasureItems As XmlElement
            Dim xmlMeasureItem As XmlElement
            Dim xmlNamedSetGroups As XmlElement
            Dim xmlSubQueryGroups As XmlElement
            Dim xmlSubQueryGroup As XmlElement
            Dim xmlSubQueryItem As XmlElement

            xmlCubeItems = Me.mvarDocument.CreateElement(GetType(SolutionCubes).Name)
            xmlChildItem.AppendChild(xmlCubeItems)

            For Each objCube As SolutionCube In objChild.SolutionCubes

              xmlCubeItem = Me.mvarDocument.CreateElement(GetType(SolutionCube).Name)
              xmlCubeItems.AppendChild(xmlCubeItem)

              xmlData = Me.mvarDocument.CreateElement("DisplayName")
              xmlCubeItem.AppendChild(xmlData)

              xmlCData = Me.mvarDocument.CreateCDataSection(objCube.Name)
              xmlData.AppendChild(xmlCData)

              '' <Dimensions>

              Dim xmlDimensionItems As XmlElement
              Dim xmlDimensionItem As XmlElement
              Dim xmlHierarchyItems As XmlElement
              Dim xmlHierarchyItem As XmlElement
              Dim xmlMemberItems As XmlElement
              Dim xmlMemberItem As XmlElement

              xmlDimensionItems = Me.mvarDocument.CreateElement(GetType(SolutionDimensions).Name)
              xmlCubeItem.AppendChild(xmlDimensionItems)

              For Each objDimension As SolutionDimension In objCube.SolutionDimensions

                xmlDimensionItem = Me.mvarDocument.CreateElement(GetType(SolutionDimension).Name)
                xmlDimensionItems.AppendChild(xmlDimensionItem)

                xmlData = Me.mvarDocument.CreateElement("DisplayName")
                xmlDimensionItem.AppendChild(xmlData)

                xmlCData = Me.mvarDocument.CreateCDataSection(objDimension.Name)
                xmlData.AppendChild(xmlCData)

                xmlHierarchyItems = Me.mvarDocument.CreateElement(GetType(SolutionHierarchies).Name)
                xmlDimensionItem.AppendChild(xmlHierarchyItems)

                For Each objHierarchy As SolutionHierarchy In objDimension.SolutionHierarchies

                  xmlHierarchyItem = Me.mvarDocument.CreateElement(GetType(SolutionHierarchy).Name)
                  xmlHierarchyItems.AppendChild(xmlHierarchyItem)

                  xmlData = Me.mvarDocument.CreateElement("DisplayName")
                  xmlHierarchyItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objHierarchy.Name)
                  xmlData.AppendChild(xmlCData)

                  xmlMemberItems = Me.mvarDocument.CreateElement(GetType(SolutionMembers).Name)
                  xmlHierarchyItem.AppendChild(xmlMemberItems)

                  ' Each member gets ID, DisplayName, Description, ParentMember, LevelName,
                  ' Expression and FORMAT_STRING in that order; the ParentName property is stored
                  ' under the element name ParentMember.
                  For Each objMember As SolutionMember In objHierarchy.SolutionMembers

                    xmlMemberItem = Me.mvarDocument.CreateElement(GetType(SolutionMember).Name)
                    xmlMemberItems.AppendChild(xmlMemberItem)

                    xmlData = Me.mvarDocument.CreateElement("ID")
                    xmlMemberItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objMember.ID)
                    xmlData.AppendChild(xmlCData)

                    xmlData = Me.mvarDocument.CreateElement("DisplayName")
                    xmlMemberItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objMember.Name)
                    xmlData.AppendChild(xmlCData)

                    xmlData = Me.mvarDocument.CreateElement("Description")
                    xmlMemberItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objMember.Description)
                    xmlData.AppendChild(xmlCData)

                    xmlData = Me.mvarDocument.CreateElement("ParentMember")
                    xmlMemberItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objMember.ParentName)
                    xmlData.AppendChild(xmlCData)

                    xmlData = Me.mvarDocument.CreateElement("LevelName")
                    xmlMemberItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objMember.LevelName)
                    xmlData.AppendChild(xmlCData)

                    xmlData = Me.mvarDocument.CreateElement("Expression")
                    xmlMemberItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objMember.Expression)
                    xmlData.AppendChild(xmlCData)

                    xmlData = Me.mvarDocument.CreateElement("FORMAT_STRING")
                    xmlMemberItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objMember.FormatString)
                    xmlData.AppendChild(xmlCData)

                  Next

                  '' <Sets/>

                  Dim xmlSetItems As XmlElement
                  Dim xmlSetItem As XmlElement

                  ' The SolutionSets element sits beside SolutionMembers inside the same hierarchy
                  ' element, and each set carries ID, DisplayName, Description and Expression.
                  xmlSetItems = Me.mvarDocument.CreateElement(GetType(SolutionSets).Name)
                  xmlHierarchyItem.AppendChild(xmlSetItems)

                  For Each objSet As SolutionSet In objHierarchy.SolutionSets

                    xmlSetItem = Me.mvarDocument.CreateElement(GetType(SolutionSet).Name)
                    xmlSetItems.AppendChild(xmlSetItem)

                    xmlData = Me.mvarDocument.CreateElement("ID")
                    xmlSetItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objSet.ID)
                    xmlData.AppendChild(xmlCData)

                    xmlData = Me.mvarDocument.CreateElement("DisplayName")
                    xmlSetItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objSet.Name)
                    xmlData.AppendChild(xmlCData)

                    xmlData = Me.mvarDocument.CreateElement("Description")
                    xmlSetItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objSet.Description)
                    xmlData.AppendChild(xmlCData)

                    xmlData = Me.mvarDocument.CreateElement("Expression")
                    xmlSetItem.AppendChild(xmlData)

                    xmlCData = Me.mvarDocument.CreateCDataSection(objSet.Expression)
                    xmlData.AppendChild(xmlCData)

                  Next

                Next

              Next

              '' <MeasureGroups/>

              xmlMeasureGroupItems = Me.mvarDocument.CreateElement(GetType(SolutionMeasureGroups).Name)
              xmlCubeItem.AppendChild(xmlMeasureGroupItems)

              For Each objMeasureGroup As SolutionMeasureGroup In objCube.SolutionMeasureGroups

                xmlMeasureGroupItem = Me.mvarDocument.CreateElement(GetType(SolutionMeasureGroup).Name)
                xmlMeasureGroupItems.AppendChild(xmlMeasureGroupItem)

                xmlData = Me.mvarDocument.CreateElement("ID")
                xmlMeasureGroupItem.AppendChild(xmlData)

                xmlCData = Me.mvarDocument.CreateCDataSection(objMeasureGroup.ID)
                xmlData.AppendChild(xmlCData)

                xmlData = Me.mvarDocument.CreateElement("DisplayName")
                xmlMeasureGroupItem.AppendChild(xmlData)

                xmlCData = Me.mvarDocument.CreateCDataSection(objMeasureGroup.Name)
                xmlData.AppendChild(xmlCData)

                xmlData = Me.mvarDocument.CreateElement("Description")
                xmlMeasureGroupItem.AppendChild(xmlData)

                xmlCData = Me.mvarDocument.CreateCDataSection(objMeasureGroup.Description)
                xmlData.AppendChild(xmlCData)

                '' <Measures/>

                xmlMeasureItems = Me.mvarDocument.CreateElement(GetType(SolutionMeasures).Name)
                xmlMeasureGroupItem.AppendChild(xmlMeasureItems)

                For Each objMeasure As SolutionMeasure In objMeasureGroup.SolutionMeasures

                  xmlMeasureItem = Me.mvarDocument.CreateElement(GetType(SolutionMeasure).Name)
                  xmlMeasureItems.AppendChild(xmlMeasureItem)

                  xmlData = Me.mvarDocument.CreateElement("ID")
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objMeasure.ID)
                  xmlData.AppendChild(xmlCData)

                  xmlData = Me.mvarDocument.CreateElement("DisplayName")
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objMeasure.Name)
                  xmlData.AppendChild(xmlCData)


                  xmlData = Me.mvarDocument.CreateElement("Description")
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objMeasure.Description)
                  xmlData.AppendChild(xmlCData)


                  xmlData = Me.mvarDocument.CreateElement("Expression")
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objMeasure.Expression)
                  xmlData.AppendChild(xmlCData)


                  xmlData = Me.mvarDocument.CreateElement("FORMAT_STRING")
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objMeasure.FormatString)
                  xmlData.AppendChild(xmlCData)


                  xmlData = Me.mvarDocument.CreateElement("SolveOrder")
                  xmlMeasureItem.AppendChild(xmlData)

                  ' SolveOrder and Scope are not strings, so they are stored as text, SolveOrder
                  ' through CType (10 becomes "10") and Scope through ToString, and must be
                  ' converted back by whatever reads these elements.
                  xmlCData = Me.mvarDocument.CreateCDataSection(CType(objMeasure.SolveOrder, String))
                  xmlData.AppendChild(xmlCData)

                  xmlData = Me.mvarDocument.CreateElement("Scope")
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objMeasure.Scope.ToString)
                  xmlData.AppendChild(xmlCData)

                Next

              Next

              '' <NamedSets/>

              xmlNamedSetGroups = Me.mvarDocument.CreateElement(GetType(SolutionNamedSetGroups).Name)
              xmlCubeItem.AppendChild(xmlNamedSetGroups)

              For Each objNamedSetGroup As SolutionNamedSetGroup In objCube.SolutionNamedSetGroups

                ' The named set groups reuse the measure-group and measure variables; only the
                ' element names created from the named-set types tell the two subtrees apart.
                xmlMeasureGroupItem = Me.mvarDocument.CreateElement(GetType(SolutionNamedSetGroup).Name)
                xmlNamedSetGroups.AppendChild(xmlMeasureGroupItem)

                xmlData = Me.mvarDocument.CreateElement("ID")
                xmlMeasureGroupItem.AppendChild(xmlData)

                xmlCData = Me.mvarDocument.CreateCDataSection(objNamedSetGroup.ID)
                xmlData.AppendChild(xmlCData)


                xmlData = Me.mvarDocument.CreateElement("DisplayName")
                xmlMeasureGroupItem.AppendChild(xmlData)

                xmlCData = Me.mvarDocument.CreateCDataSection(objNamedSetGroup.Name)
                xmlData.AppendChild(xmlCData)

                xmlData = Me.mvarDocument.CreateElement("Description")
                xmlMeasureGroupItem.AppendChild(xmlData)

                xmlCData = Me.mvarDocument.CreateCDataSection(objNamedSetGroup.Description)
                xmlData.AppendChild(xmlCData)


                '' <NamedSet/>

                xmlMeasureItems = Me.mvarDocument.CreateElement(GetType(SolutionNamedSets).Name)
                xmlMeasureGroupItem.AppendChild(xmlMeasureItems)

                For Each objNamedSet As SolutionNamedSet In objNamedSetGroup.SolutionNamedSets
                  xmlMeasureItem = Me.mvarDocument.CreateElement(GetType(SolutionNamedSet).Name)
                  xmlMeasureItems.AppendChild(xmlMeasureItem)

                  xmlData = Me.mvarDocument.CreateElement("ID")
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objNamedSet.ID)
                  xmlData.AppendChild(xmlCData)

                  xmlData = Me.mvarDocument.CreateElement("DisplayName")
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objNamedSet.Name)
                  xmlData.AppendChild(xmlCData)


                  xmlData = Me.mvarDocument.CreateElement("Description")
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objNamedSet.Description)
                  xmlData.AppendChild(xmlCData)


                  xmlData = Me.mvarDocument.CreateElement("Expression")
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objNamedSet.Expression)
                  xmlData.AppendChild(xmlCData)


                  ' This element's name is taken from the Dimensions type name rather than a
                  ' literal, and it holds the SetDimensions text of the named set.
                  xmlData = Me.mvarDocument.CreateElement(GetType(Dimensions).Name)
                  xmlMeasureItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objNamedSet.SetDimensions)
                  xmlData.AppendChild(xmlCData)

                Next

              Next

              '' <SubQueryGroups/>

              xmlSubQueryGroups = Me.mvarDocument.CreateElement(GetType(SolutionSubQueryGroups).Name)
              xmlCubeItem.AppendChild(xmlSubQueryGroups)

              For Each objSubQueryGroup As SolutionSubQueryGroup In objCube.SolutionSubQueryGroups

                ' Subquery groups store only a DisplayName, and their subqueries only DisplayName
                ' and Expression, with no ID or Description.
                xmlSubQueryGroup = Me.mvarDocument.CreateElement(GetType(SolutionSubQueryGroup).Name)
                xmlSubQueryGroups.AppendChild(xmlSubQueryGroup)

                xmlData = Me.mvarDocument.CreateElement("DisplayName")
                xmlSubQueryGroup.AppendChild(xmlData)

                xmlCData = Me.mvarDocument.CreateCDataSection(objSubQueryGroup.Name)
                xmlData.AppendChild(xmlCData)

                '' <SubQueries/>

                xmlMeasureItems = Me.mvarDocument.CreateElement(GetType(SolutionSubQueries).Name)
                xmlSubQueryGroup.AppendChild(xmlMeasureItems)

                For Each objSubQuery As SolutionSubQuery In objSubQueryGroup.SolutionSubQueries

                  xmlSubQueryItem = Me.mvarDocument.CreateElement(GetType(SolutionSubQuery).Name)
                  xmlMeasureItems.AppendChild(xmlSubQueryItem)

                  xmlData = Me.mvarDocument.CreateElement("DisplayName")
                  xmlSubQueryItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objSubQuery.Name)
                  xmlData.AppendChild(xmlCData)

                  xmlData = Me.mvarDocument.CreateElement("Expression")
                  xmlSubQueryItem.AppendChild(xmlData)

                  xmlCData = Me.mvarDocument.CreateCDataSection(objSubQuery.Expression)
                  xmlData.AppendChild(xmlCData)

                Next

              Next

            Next

          Next

        Next

        ' This saves through the file-name overload, which takes its encoding from the document's
        ' declaration rather than from a StreamWriter as at load time. Any exception here or before
        ' this line is passed to the caller, leaving the file as it was and the node possibly
        ' partly rebuilt in memory.
        Me.mvarDocument.Save(mvarConfigFile)

      Catch ex As Exception
        ' Throw rethrows with the original stack trace; each lookup that calls SaveDocument wraps
        ' the call in its own catch, which swallows it.
        Throw
      End Try
      exit do
    Loop
  End Sub

    Public ReadOnly Property SolutionClient() As SolutionClient
        Get
            Return mvarSolutionClient
        End Get
    End Property

    Public ReadOnly Property RootFolder() As String
        Get
            Return mvarRootFolder
        End Get
    End Property

    Public ReadOnly Property SolutionServers() As SolutionServers
        Get
            ' The collection is created on first access so callers never receive Nothing.
            If mvarSolutionServers Is Nothing Then mvarSolutionServers = New SolutionServers()

            ' Once it holds a server, the cache is returned without touching the XML again. While
            ' it is empty, the node is parsed again on every access; for example, a file whose
            ' only server element builds an invalid SolutionServer returns an empty collection and
            ' is parsed again each time.
            If mvarSolutionServers.Count > 0 Then Return mvarSolutionServers

            Do
                Try
                    If Me.mvarSolutionServersNode Is Nothing OrElse _
                      Me.mvarSolutionServersNode.ChildNodes Is Nothing OrElse _
                      Me.mvarSolutionServersNode.ChildNodes.Count <= 0 Then Return mvarSolutionServers

                    Dim xmlData As XmlElement
                    Dim objSolutionServer As SolutionServer
                    ' LoadXml drops insignificant whitespace by default. A comment or other
                    ' non-element child is passed over.
                    For Each xmlData In Me.mvarSolutionServersNode.ChildNodes.OfType(Of XmlElement)()

                        ' Only elements named SolutionServer are turned into servers; any other
                        ' element is skipped.
                        If xmlData.Name.Equals(GetType(SolutionServer).Name) Then

                            If xmlData.ChildNodes IsNot Nothing AndAlso xmlData.ChildNodes.Count > 0 Then
                                objSolutionServer = New SolutionServer(Me.SolutionClient, xmlData)

                                ' Servers that fail IsValid are left out of the collection, and
                                ' because SaveDocument rebuilds the node from the collection, the
                                ' next save drops them from the file. An exception partway through
                                ' the loop keeps the servers already added.
                                If objSolutionServer.IsValid Then
                                    Me.mvarSolutionServers.Add(objSolutionServer)
                                End If
                            End If

                        Else
                            Continue For
                        End If

                    Next

                Catch ex As Exception

                End Try
                Exit Do
            Loop

            Return mvarSolutionServers

        End Get
    End Property

    ''' <summary>
    ''' Looks up the server by its NetworkName; a Nothing argument throws here, outside any catch.
    ''' </summary>
    Default Public ReadOnly Property SolutionServer(ByVal MyServer As Connectors.Olap.Server) As SolutionServer
        Get
            Return Me.SolutionServer(MyServer.NetworkName)
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored server with this name, or builds, adds and saves a new one; Nothing comes
    ''' back when the server fails IsValid or an exception occurs before a server is obtained.
    ''' </summary>
    Default Public ReadOnly Property SolutionServer(ByVal MyServerName As String) As SolutionServer
        Get

            Dim objReturnValue As SolutionServer = Nothing

            Do

                Try

                    If mvarSolutionServers Is Nothing Then mvarSolutionServers = New SolutionServers()

                    If Me.SolutionServers.Count > 0 Then

                        ' The count above goes through the SolutionServers property, which parses
                        ' the file first if the collection is still empty, so the lookup sees the
                        ' stored servers.
                        objReturnValue = Me.mvarSolutionServers(MyServerName)
                    End If

                    If objReturnValue Is Nothing Then

                        ' Only a server that passes IsValid is added and saved; an invalid one is
                        ' discarded by the check at the end.
                        objReturnValue = New SolutionServer(Me.SolutionClient, MyServerName)

                        If objReturnValue.IsValid Then
                            Me.SolutionServers.Add(objReturnValue)

                            ' If this save throws, the catch below swallows it and the new server
                            ' is still returned, held only in memory until a later save succeeds.
                            Me.SaveDocument()
                        End If

                    End If

                Catch ex As Exception

                End Try

                Exit Do

            Loop

            ' These checks also cover an exception thrown before any server was found or built,
            ' which leaves objReturnValue as Nothing.
            If objReturnValue Is Nothing Then Return Nothing

            If Not objReturnValue.IsValid Then Return Nothing

            Return objReturnValue

        End Get
    End Property

    ''' <summary>
    ''' Resolves the database by its server's NetworkName and its own name, so the owning server is
    ''' found or created first.
    ''' </summary>
    Public ReadOnly Property SolutionDatabase(ByVal MyDatabase As Connectors.Olap.Database) As SolutionDatabase
        Get
            Return Me.SolutionDatabase(MyDatabase.Server.NetworkName, MyDatabase.Name)
        End Get
    End Property

    ''' <summary>
    ''' Returns the named database of the named server, creating, adding and saving each missing
    ''' level. The second IsValid check only matters for a database that was built here.
    ''' </summary>
    Public ReadOnly Property SolutionDatabase(ByVal MyServerName As String, ByVal MyDatabaseName As String) As SolutionDatabase
        Get

            Dim objReturnValue As SolutionDatabase = Nothing

            Do

                Try
                    ' Resolving the server can itself create the server and save the file before
                    ' the database is looked up.
                    Dim objServer As SolutionServer = Me.SolutionServer(MyServerName)

                    If Not objServer Is Nothing Then
                        ' The indexer runs only on a non-empty collection; an empty one goes
                        ' straight to creating the database.
                        If objServer.SolutionDatabases.Count > 0 Then
                            objReturnValue = objServer.SolutionDatabases(MyDatabaseName)
                        End If

                        If objReturnValue Is Nothing Then
                            objReturnValue = New SolutionDatabase(objServer, MyDatabaseName)

                            If objReturnValue.IsValid Then
                                objServer.SolutionDatabases.Add(objReturnValue)

                                Me.SaveDocument()
                            End If

                        Else
                            ' A database found in the collection returns at once, skipping the
                            ' IsValid checks at the end.
                            Return objReturnValue
                        End If
                    End If

                Catch ex As Exception

                End Try

                Exit Do

            Loop

            If objReturnValue Is Nothing Then Return Nothing

            If Not objReturnValue.IsValid Then Return Nothing

            Return objReturnValue

        End Get
    End Property

    Public ReadOnly Property SolutionCube(ByVal MyCube As Connectors.Olap.Cube) As SolutionCube
        Get
            ' Passes the cube's server NetworkName, database name and cube name to the string
            ' overload.
            Return Me.SolutionCube(MyCube.Server.NetworkName, MyCube.Database.Name, MyCube.Name)
        End Get
    End Property

    ''' <summary>
    ''' Each missing level is saved separately. For example, a first call with server S, database D
    ''' and cube C on an empty file creates S, D and C in turn and rewrites the whole file three
    ''' times.
    ''' </summary>
    Public ReadOnly Property SolutionCube(ByVal MyServerName As String, ByVal MyDatabaseName As String, ByVal MyCubeName As String) As SolutionCube
        Get

            Dim objReturnValue As SolutionCube = Nothing

            Do

                Try
                    Dim objDatabase As SolutionDatabase = Me.SolutionDatabase(MyServerName, MyDatabaseName)

                    If Not objDatabase Is Nothing Then

                        If objDatabase.SolutionCubes.Count > 0 Then
                            objReturnValue = objDatabase.SolutionCubes(MyCubeName)
                        End If

                        ' A new cube is added to its database and saved only if it passes IsValid;
                        ' otherwise the final check returns Nothing.
                        If objReturnValue Is Nothing Then
                            objReturnValue = New SolutionCube(objDatabase, MyCubeName)

                            If objReturnValue.IsValid Then
                                objDatabase.SolutionCubes.Add(objReturnValue)

                                Me.SaveDocument()
                            End If

                        Else
                            Return objReturnValue
                        End If
                    End If

                Catch ex As Exception

                End Try

                Exit Do

            Loop

            If objReturnValue Is Nothing Then Return Nothing

            If Not objReturnValue.IsValid Then Return Nothing

            Return objReturnValue

        End Get
    End Property

    ''' <summary>
    ''' Resolves the owning cube through SolutionCube(MyDimension.Cube), so the whole chain from
    ''' server down may be created and saved before the dimension is looked up.
    ''' </summary>
    Public ReadOnly Property SolutionDimension(ByVal MyDimension As Connectors.Olap.Dimension) As SolutionDimension
        Get

            Dim objReturnValue As SolutionDimension = Nothing

            Do

                Try

                    Dim objCube As SolutionCube = Me.SolutionCube(MyDimension.Cube)

                    If Not objCube Is Nothing Then

                        If objCube.SolutionDimensions.Count > 0 Then
                            objReturnValue = objCube.SolutionDimensions(MyDimension.Name)
                        End If

                        ' A dimension not yet in the cube is built from the dimension's name and,
                        ' when it passes IsValid, added to the cube's collection and saved.
                        If objReturnValue Is Nothing Then
                            objReturnValue = New SolutionDimension(objCube, MyDimension.Name)

                            If objReturnValue.IsValid Then
                                objCube.SolutionDimensions.Add(objReturnValue)

                                Me.SaveDocument()
                            End If

                        Else
                            Return objReturnValue
                        End If
                    End If

                Catch ex As Exception

                End Try

                Exit Do

            Loop

            Return objReturnValue

        End Get
    End Property

    ''' <summary>
    ''' Resolves the owning dimension through SolutionDimension(MyHierarchy.Dimension), which walks
    ''' the full chain from server down, then finds the hierarchy by name or creates, adds and saves
    ''' it.
    ''' </summary>
    Public ReadOnly Property SolutionHierarchy(ByVal MyHierarchy As Connectors.Olap.Hierarchy) As SolutionHierarchy
        Get

            Dim objReturnValue As SolutionHierarchy = Nothing

            Do

                Try
                    Dim objDimension As SolutionDimension = Me.SolutionDimension(MyHierarchy.Dimension)

                    If Not objDimension Is Nothing Then


                        If objDimension.SolutionHierarchies.Count > 0 Then
                            objReturnValue = objDimension.SolutionHierarchies(MyHierarchy.Name)
                        End If

                        If objReturnValue Is Nothing Then
                            objReturnValue = New SolutionHierarchy(objDimension, MyHierarchy.Name)

                            ' Only a hierarchy that passes IsValid is added to its dimension and
                            ' written by SaveDocument.
                            If objReturnValue.IsValid Then
                                objDimension.SolutionHierarchies.Add(objReturnValue)

                                Me.SaveDocument()
                            End If

                        Else
                            Return objReturnValue
                        End If
                    End If

                Catch ex As Exception

                End Try

                Exit Do

            Loop

            If objReturnValue Is Nothing Then Return Nothing

            Return objReturnValue

        End Get
    End Property

End Class
