' Keeps the client's XML configuration document in step with in-memory state and with the config
' file on disk. The section properties look up a named element under the root or under
' Configuration. When it is missing they create it through PrepareDocElement and save the file at
' once, so the section exists from the first read on. UnRegisterPowerPanelsRepository removes one
' repository from the in-memory collection and then rebuilds the whole repositories section from
' what remains. SolutionFiles fills a cached string list from the recent-documents section. All
' members share mvarDocument, mvarConfigFile and RootNode, which must already be loaded before any
' of them is used.
Imports System.Xml
Imports Cydalio.Common.Constants.EditTypeEnum
Imports Cydalio.Common.Constants.ReportTypeEnum
Imports Cydalio.Common.Constants.ReportFormatEnum
Imports Cydalio.Common.Constants.RefspecTypeEnum
Imports Cydalio.Common.Constants.BaseTypeEnum
Imports Cydalio.Common.Constants.ColorSchemaControlsEnum
Imports Cydalio.Common.Constants.ColorSchemaTypeEnum
Imports Cydalio.Common.Constants.ContainerItemNameEnum
Imports Cydalio.Common.Constants.ContainerTypeEnum
Imports Cydalio.Common.Constants.FontTypeEnum
Imports Cydalio.Common.Constants.GridTypeEnum
Imports Cydalio.Common.Constants.ImageOptionsEnum
Imports Cydalio.Common.Constants.ItemNameEnum
Imports Cydalio.Common.Constants.ItemStateEnum
Imports Cydalio.Common.Constants.ItemTypeEnum
Imports Cydalio.Common.Constants.ListModeEnum
Imports Cydalio.Common.Constants.ListTypeEnum
Imports Cydalio.Common.Constants.LocationEnum
Imports Cydalio.Common.Constants.MeasureTypeEnum
Imports Cydalio.Common.Constants.MetadataTypeEnum
Imports Cydalio.Common.Constants.ObjectTypeEnum
Imports Cydalio.Common.Constants.PercentBaseEnum
Imports Cydalio.Common.Constants.PercentBase2Enum
Imports Cydalio.Common.Constants.RowColumnEnum
Imports Cydalio.Common.Constants.RowColumnMeasureEnum
Imports Cydalio.Common.Constants.ScreenTypeEnum
Imports Cydalio.Common.Constants.SliceTypeEnum
Imports Cydalio.Common.Constants.StandardReportsEnum2003
Imports Cydalio.Common.Constants.StandardReportsEnum2005
Imports Cydalio.Common.Constants.StandardReportsEnum2008
Imports Cydalio.Common.Constants.SpecialValuesEnum
Imports Cydalio.Common.Constants.SplitterNameEnum
Imports Cydalio.Common.Constants.StringDelimiterEnum
Imports Cydalio.Common.Constants.ColorSchemaThemeEnum
Imports Cydalio.Common.Constants.IconSizeEnum
Imports Cydalio.Common.Constants.LanguageEnum
Imports Cydalio.Common.Constants.ToolTipThemeEnum
Imports Cydalio.Common.Constants.ToolTipTypeEnum
Imports Cydalio.Common.Constants.ToolTipItemsEnum
Imports Cydalio.Common.Constants.ToolTipSettingsEnum
Imports Cydalio.Common.Constants.ElementNameEnum
Imports Cydalio.Common.Constants.ColorIdEnum
Imports Cydalio.Common.Constants.OptionIdEnum
Imports Cydalio.Common.MyString
Imports Cydalio.Common.MyMath
Imports Cydalio.Common.Strings
Imports Cydalio.Common.SpecialValues
Imports Cydalio.Common.ImageFiles
Imports Cydalio.Common.Database.DBTypeEnum
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.ErrorInfo.ErrorTypeEnum
Imports Cydalio.Common.ErrorInfo.ErrorSeverityEnum
Imports Cydalio.Common.LogInfo
Imports Cydalio.Common.LogInfo.LogTypeEnum
Imports Cydalio.Common.LogInfo.LogSeverityEnum
Imports Cydalio.Common.Configurations.ISourceClass
Imports Cydalio.Common.Configurations.InstalledFiles
Imports Cydalio.Common.Configurations.InstalledFile
Imports Cydalio.Common.Configurations.LicenseInfo
Imports Cydalio.Common.Configurations.OptionsInfo
Imports Cydalio.Common.Configurations.QuickFilters
Imports Cydalio.Common.Configurations
Imports Cydalio.Common.Configurations.SolutionFile
Imports Cydalio.Common.Configurations.SolutionFiles
Imports Cydalio.Common.Configurations.SourceClass
Imports Cydalio.Common.Configurations.SourceClasses
Imports Cydalio.Common.DocumentRendition
Imports Cydalio.Common.Configurations.OptionObject
Imports Cydalio.Common.Configurations.CodeObject
Imports Cydalio.Common.Configurations.ServerObject
Imports Cydalio.Common.Configurations.CaptionObject
Imports Cydalio.Common.Configurations.ImageObject
Imports Cydalio.Common.Configurations.MaskObject
Imports Cydalio.Common.Configurations.FormatObject
Imports Cydalio.Common.Configurations.StandardReport2003
Imports Cydalio.Common.Configurations.StandardReport2005
Imports Cydalio.Common.Configurations.StandardReport2008
Imports Cydalio.Common.Configurations.ItemSize
Imports Cydalio.Common.Configurations.ReportStyle
Imports Cydalio.Common.Configurations.QuickFormatting
Imports Cydalio.Common.Configurations.LinkRelationship
Imports Cydalio.Common.Configurations.LookupCriterion
Imports Cydalio.Common.Configurations.ItemLookup
Imports Cydalio.Common.Configurations.DefaultItemLookup
Imports Cydalio.Common.Interfaces
Imports Cydalio.Common.Interfaces.IColorSchema
Imports Cydalio.Common.Interfaces.IToolTip
Imports Cydalio.Common.Interfaces.ISource
Imports Cydalio.Common.Interfaces.IDataSource
Imports Cydalio.Common.Database
Imports Cydalio.Common.Database.OLEDBConnection
Imports Cydalio.Common.Database.SQLClientConnection
Imports Cydalio.Common.LanguageSupport
Imports Cydalio.Common.UserCustomizations
Imports Cydalio.Common.SystemColor
Imports Cydalio.Common.SystemFont
Imports Cydalio.Common.UserColor
Imports Cydalio.Common.UserFont
Imports Cydalio.Common.ApplicationData
Imports Cydalio.Common.Printers
Imports Cydalio.Common.Files
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.DODM
Imports Cydalio.OlapServer.HierarchyInfo
Imports Cydalio.OlapServer.MemberInfo
Imports PowerPanels.Repositories
Imports PowerPanels.Repositories.PowerPanelsRepository
Imports PowerPanels.Repositories.PowerPanelsRepositories
Imports Cydalio.ReportingServices

Partial Public Class SolutionClient
  Implements Cydalio.Common.IToolTip
  Implements Cydalio.Common.IColorSchema

  ''' <summary>
  ''' Returns True only when the file was saved after the rewrite; MyErrorInfo is set only on an
  ''' exception, not on the early False returns below.
  ''' </summary>
  Public Function UnRegisterPowerPanelsRepository(ByRef MyCategory As PowerPanelsRepository, ByRef MyErrorInfo As ApplicationError) As Boolean
    Dim X As Integer
    Dim mvarElement As XmlElement
    Dim mvarCDataSection As XmlCDataSection

    Dim mvarElementPowerPanelsRepository As XmlElement

    ' With no collection, an empty collection or no target node there is nothing to rewrite, so
    ' False is returned and the document and file stay untouched.
    If mvarPowerPanelsRepositories Is Nothing Then
      Return False
    End If

    If mvarPowerPanelsRepositories.Count <= 0 Then
      Return False
    End If

    If mvarPowerPanelsRepositoriesNode Is Nothing Then
      Return False
    End If

    Try
      ' The XML is not edited in place: RemoveAll clears every child (and attribute) of the
      ' section, and the loop writes one element per remaining repository. For example, if three
      ' are registered and one is removed, the section ends up with two elements, in collection
      ' order.
      mvarPowerPanelsRepositories.Remove(MyCategory)
      mvarPowerPanelsRepositoriesNode.RemoveAll()

      If mvarPowerPanelsRepositories.Count > 0 Then
        For X = 0 To mvarPowerPanelsRepositories.Count - 1
          ' Each entry element is named after the PowerPanelsRepository type, so renaming that
          ' class changes the element name written to the file.
          mvarElementPowerPanelsRepository = mvarDocument.CreateElement(GetType(PowerPanelsRepository).Name)
          mvarPowerPanelsRepositoriesNode.AppendChild(mvarElementPowerPanelsRepository)

          ' Six children are written in a fixed order, and each value goes in a CDATA section so
          ' its characters are not parsed as markup.
          mvarElement = mvarDocument.CreateElement("DisplayName")
          mvarElementPowerPanelsRepository.AppendChild(mvarElement)
          mvarCDataSection = mvarDocument.CreateCDataSection(mvarPowerPanelsRepositories.Item(X).DisplayName)
          mvarElement.AppendChild(mvarCDataSection)

          mvarElement = mvarDocument.CreateElement("DomainName")
          mvarElementPowerPanelsRepository.AppendChild(mvarElement)
          mvarCDataSection = mvarDocument.CreateCDataSection(mvarPowerPanelsRepositories.Item(X).DomainName)
          mvarElement.AppendChild(mvarCDataSection)

          mvarElement = mvarDocument.CreateElement("ServerName")
          mvarElementPowerPanelsRepository.AppendChild(mvarElement)
          mvarCDataSection = mvarDocument.CreateCDataSection(mvarPowerPanelsRepositories.Item(X).ServerName)
          mvarElement.AppendChild(mvarCDataSection)

          mvarElement = mvarDocument.CreateElement("DatabaseName")
          mvarElementPowerPanelsRepository.AppendChild(mvarElement)
          mvarCDataSection = mvarDocument.CreateCDataSection(mvarPowerPanelsRepositories.Item(X).DatabaseName)
          mvarElement.AppendChild(mvarCDataSection)

          mvarElement = mvarDocument.CreateElement("UserName")
          mvarElementPowerPanelsRepository.AppendChild(mvarElement)
          mvarCDataSection = mvarDocument.CreateCDataSection(mvarPowerPanelsRepositories.Item(X).UserName)
          mvarElement.AppendChild(mvarCDataSection)

          mvarElement = mvarDocument.CreateElement("Password")
          mvarElementPowerPanelsRepository.AppendChild(mvarElement)
          mvarCDataSection = mvarDocument.CreateCDataSection(mvarPowerPanelsRepositories.Item(X).Password)
          mvarElement.AppendChild(mvarCDataSection)
        Next
      End If

      ' The file is saved even when the collection is now empty, leaving an empty section on disk.
      mvarDocument.Save(mvarConfigFile)
      Return True
    Catch moExc As Exception
      ' Any exception in the block lands here. Changes made to the collection or the node before
      ' the failure are kept, and the method falls through to return False.
      MyErrorInfo = New ApplicationError(ErrorTypeEnum.ApplicationError, ErrorSeverityEnum.Warning, 65535, "PowerPanelsRepository is not valid.", "SolutionClient", "SolutionClient " & vbCrLf & "Function: UnRegisterPowerPanelsRepository()")
    End Try
    Return False
  End Function

  ''' <summary>
  ''' Appends a new child element named MyElementName to MyRootElement, creating it from the shared
  ''' mvarDocument.
  ''' </summary>
  Private Sub PrepareDocElement(ByVal MyRootElement As XmlElement, ByVal MyElementName As String, Optional ByVal MyIncludeCDATA As Boolean = False)
    Dim mvarElement As XmlElement
    Dim mvarCDataSection As XmlCDataSection

    mvarElement = mvarDocument.CreateElement(MyElementName)
    MyRootElement.AppendChild(mvarElement)
    ' With MyIncludeCDATA the new element gets an empty CDATA child, so it is written as an
    ' element holding an empty CDATA section instead of an empty element.
    Select Case MyIncludeCDATA
      Case True
        mvarCDataSection = mvarDocument.CreateCDataSection(String.Empty)
        mvarElement.AppendChild(mvarCDataSection)
    End Select
  End Sub

  ''' <summary>
  ''' Finds the Configuration element directly under RootNode, creating it and saving the file the
  ''' first time it is missing; every other section property except RecentDocumentsNode builds on
  ''' this one.
  ''' </summary>
  Public ReadOnly Property ConfigurationNode() As XmlNode
    Get
      Dim mvarConfigurationNode As XmlNode = Me.RootNode.SelectSingleNode("Configuration")

      If mvarConfigurationNode Is Nothing Then
        Call PrepareDocElement(Me.RootNode, "Configuration", False)

        mvarDocument.Save(mvarConfigFile)
      End If
      ' The node is selected again rather than kept from PrepareDocElement, so the same lookup
      ' serves both the existing and the just-created case.
      Return Me.RootNode.SelectSingleNode("Configuration")
    End Get
  End Property

  ''' <summary>
  ''' Each reference to ConfigurationNode runs its own lookup, so a call here selects Configuration
  ''' up to three times; the same pattern repeats in the section properties below.
  ''' </summary>
  Public ReadOnly Property ColorSchemaNode() As XmlNode
    Get
      Dim mvarNode As XmlNode = Me.ConfigurationNode.SelectSingleNode("ColorSchema")

      If mvarNode Is Nothing Then
        ' The section is created with an empty CDATA child, and the file is saved only when
        ' something was added.
        Call PrepareDocElement(Me.ConfigurationNode, "ColorSchema", True)

        mvarDocument.Save(mvarConfigFile)
      End If
      Return Me.ConfigurationNode.SelectSingleNode("ColorSchema")
    End Get
  End Property

  ''' <summary>
  ''' Same find-or-create pattern for the SuperToolTip section under Configuration.
  ''' </summary>
  Public ReadOnly Property SuperToolTipNode() As XmlNode
    Get
      Dim mvarNode As XmlNode = Me.ConfigurationNode.SelectSingleNode("SuperToolTip")

      If mvarNode Is Nothing Then
        Call PrepareDocElement(Me.ConfigurationNode, "SuperToolTip", True)

        mvarDocument.Save(mvarConfigFile)
      End If
      Return Me.ConfigurationNode.SelectSingleNode("SuperToolTip")
    End Get
  End Property

  ''' <summary>
  ''' Same find-or-create pattern for the SaveAsExcel section under Configuration.
  ''' </summary>
  Public ReadOnly Property SaveAsExcelNode() As XmlNode
    Get
      Dim mvarNode As XmlNode = Me.ConfigurationNode.SelectSingleNode("SaveAsExcel")

      If mvarNode Is Nothing Then
        Call PrepareDocElement(Me.ConfigurationNode, "SaveAsExcel", True)

        mvarDocument.Save(mvarConfigFile)
      End If
      Return Me.ConfigurationNode.SelectSingleNode("SaveAsExcel")
    End Get
  End Property

  ''' <summary>
  ''' Same find-or-create pattern for the Language section under Configuration.
  ''' </summary>
  Public ReadOnly Property LanguageNode() As XmlNode
    Get
      Dim mvarNode As XmlNode = Me.ConfigurationNode.SelectSingleNode("Language")

      If mvarNode Is Nothing Then
        Call PrepareDocElement(Me.ConfigurationNode, "Language", True)

        mvarDocument.Save(mvarConfigFile)
      End If
      Return Me.ConfigurationNode.SelectSingleNode("Language")
    End Get
  End Property

  ''' <summary>
  ''' Unlike the other sections, this one sits directly under the root, is named after the
  ''' SolutionFiles type, and is created without a CDATA child.
  ''' </summary>
  Public ReadOnly Property RecentDocumentsNode() As XmlNode
    Get
      Dim mvarNode As XmlNode = Me.RootNode.SelectSingleNode(GetType(SolutionFiles).Name)

      If mvarNode Is Nothing Then
        'CREATES RECENTFILES IF NOT EXISTS
        Call PrepareDocElement(Me.RootNode, GetType(SolutionFiles).Name)
        mvarDocument.Save(mvarConfigFile)
      End If
      Return Me.RootNode.SelectSingleNode(GetType(SolutionFiles).Name)
    End Get
  End Property

  ''' <summary>
  ''' Same find-or-create pattern for the EditorFont section under Configuration.
  ''' </summary>
  Public ReadOnly Property EditorFontNode() As XmlNode
    Get
      Dim mvarNode As XmlNode = Me.ConfigurationNode.SelectSingleNode("EditorFont")

      If mvarNode Is Nothing Then
        Call PrepareDocElement(Me.ConfigurationNode, "EditorFont", True)

        mvarDocument.Save(mvarConfigFile)
      End If
      Return Me.ConfigurationNode.SelectSingleNode("EditorFont")
    End Get
  End Property

  ''' <summary>
  ''' Returns the cached list of recent solution paths, loading it from RecentDocumentsNode when the
  ''' cache is empty.
  ''' </summary>
  Public Overloads ReadOnly Property SolutionFiles() As CPStrings
    Get
      Dim mvarNode As XmlNode

      If mvarRecentDocuments Is Nothing Then
        mvarRecentDocuments = New CPStrings
      End If

      ' The cache counts as filled only when it is non-empty. An empty result is therefore read
      ' from the document again on every call, and a filled one never is.
      If mvarRecentDocuments.Count > 0 Then
        Return mvarRecentDocuments
      End If

      Try
        Dim mvarRecentDocumentsNode As XmlNode = Me.RecentDocumentsNode

        ' Reading RecentDocumentsNode may itself create the section and save the file when it is
        ' absent.
        If mvarRecentDocumentsNode IsNot Nothing AndAlso mvarRecentDocumentsNode.ChildNodes.Count > 0 Then
          'LOOP THROUGH RECENTFILES
          For Each mvarNode In mvarRecentDocumentsNode.ChildNodes
            ' Only children named after the SolutionFile type count. For example, two such
            ' children with one empty text yield a list of one path.
            If mvarNode.Name.Equals(GetType(SolutionFile).Name) Then
              ' Entries with no text are skipped. Any exception while reading is swallowed, and
              ' whatever was added before it is returned.
              If Not String.IsNullOrEmpty(mvarNode.InnerText) Then
                Me.mvarRecentDocuments.Add(mvarNode.InnerText)
              End If
            End If
          Next
        End If
      Catch moExc As Exception
      End Try
      Return mvarRecentDocuments
    End Get
  End Property
End Class
