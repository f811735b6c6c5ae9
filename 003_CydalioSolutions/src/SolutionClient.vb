' Sets up a workspace root folder, a fixed editor font and the configuration, then wipes the
' working subfolders under that root. The constructor resolves the root first because every
' directory property builds its path from RootFolder, then calls ReadConfiguration and only
' afterwards ClearMiscDirectories. Client objects for OLAP, reporting services and solution
' objects are created lazily on first property access and reused afterwards.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml

Imports Cydalio.Connectors.Olap

Partial Public Class SolutionClient
   Implements Cydalio.Common.IToolTip
   Implements Cydalio.Common.IColorSchema

   Private mvarRootFolder As String

   Private mvarConfigFile As String
   Private mvarDocument As XmlDocument
   Private mvarRootNode As XmlNode
   Private mvarSolutionsNode As XmlNode
   Private mvarReportServersNode As XmlNode
   Private mvarSolutionServersNode As XmlNode
   Private mvarStartPageNode As XmlNode
   Private mvarSolutionPivotStylesNode As XmlNode
   Private mvarSolutionGraphColorSchemasNode As XmlNode
   Private mvarPivotGraphSettingsNode As XmlNode

   Private mvarSolutions As Solutions
   Private mvarReportServers As Cydalio.ReportingServices.ObjectModel.ReportServers
   Private mvarSolutionServers As SolutionServers

   Private Const CONFIGURATION_FILENAME As String = "Solutions.Cydalio"

   Public Event ConnectionEvent As ConnectionHandler
   Public Event RegisteredObjectsEvent As SolutionObjectsHandler

   Private mvarEditorFont As System.Drawing.Font

#Region "   Public Constructors"
   Public Sub New()
      Dim objDir As DirectoryInfo

      ' Must run before anything else here, since ExcelDirectory and the other path properties
      ' read mvarRootFolder through RootFolder.
      mvarRootFolder = GetRootFolder()

      ' Any failure to create the root folder is swallowed, so the constructor carries on even
      ' when the folder is missing.
      Try
         If Not Directory.Exists(mvarRootFolder) Then
            objDir = New DirectoryInfo(mvarRootFolder)
            objDir.Create()
         End If
      Catch e As System.Exception
         ' Do nothing
      End Try

      ' A 10-point regular Courier New font measured in points, created once per instance.
      mvarEditorFont = New System.Drawing.Font("Courier New", 10, _
       System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

      ' The config path starts empty and is left for ReadConfiguration to work with.
      mvarConfigFile = String.Empty
      ReadConfiguration()
      ' Runs on every construction, so the four working folders never survive from one instance to
      ' the next.
      ClearMiscDirectories()

   End Sub
#End Region

#Region "   Private Methods"
   ''' <summary>
   ''' The workspace folder, Documents\PowerPanels, that holds Solutions.Cydalio and
   ''' SolutionObjects.Cydalio.
   ''' </summary>
   Private Function GetRootFolder() As String
      Return Cydalio.Common.Constants.Files.APPLICATION_ROOT_FOLDER
   End Function

   Private Sub ClearMiscDirectories()

      ' A single Try covers all four deletes, so an exception on one folder skips the deletes that
      ' follow it.
      Try
         If Directory.Exists(Me.ExcelDirectory) Then
            ' Passing True deletes recursively, removing files and nested folders together with
            ' the directory itself.
            Directory.Delete(Me.ExcelDirectory, True)
         End If

         If Directory.Exists(Me.ReportingServicesDirectory) Then
            Directory.Delete(Me.ReportingServicesDirectory, True)
         End If

         If Directory.Exists(Me.CommentsDirectory) Then
            Directory.Delete(Me.CommentsDirectory, True)
         End If

         ' External Call
         If Directory.Exists(Me.ExternalCallDirectory) Then
            Directory.Delete(Me.ExternalCallDirectory, True)
         End If
      Catch e As System.Exception
         ' Do nothing
      End Try

   End Sub
#End Region

#Region "   Public Properties"
   Public ReadOnly Property RootNode() As XmlNode
      Get
         RootNode = mvarRootNode
      End Get
   End Property
   Public ReadOnly Property ExcelDirectory() As String
      Get
         ' Plain string concatenation, so a root of "C:\Work" yields "C:\Work\Excel"; the sibling
         ' properties follow the same pattern with their own folder names.
         ExcelDirectory = Me.RootFolder & "\Excel"
      End Get
   End Property
   Public ReadOnly Property ReportingServicesDirectory() As String
      Get
         ReportingServicesDirectory = Me.RootFolder & "\ReportingServices"
      End Get
   End Property
   Public ReadOnly Property CommentsDirectory() As String
      Get
         CommentsDirectory = Me.RootFolder & "\Comments"
      End Get
   End Property
   Public ReadOnly Property ExternalCallDirectory() As String
      Get
         ExternalCallDirectory = Me.RootFolder & "\ExternalCall"
      End Get
   End Property
   Public ReadOnly Property RepositoryDirectory() As String
      Get
         RepositoryDirectory = Me.RootFolder & "\Repository"
      End Get
   End Property

   ''' <summary>
   ''' Declared WithEvents so this class can handle the OLAP client's events with Handles clauses.
   ''' </summary>
   Private WithEvents mvarOlapClient As OlapClient
   Public ReadOnly Property OlapClient() As OlapClient
      Get
         ' Created on first access only; later calls return the same instance.
         If mvarOlapClient Is Nothing Then
            mvarOlapClient = New OlapClient
         End If

         OlapClient = mvarOlapClient
      End Get
   End Property

   Private mvarRSClient As RSClient
   Public ReadOnly Property RSClient() As RSClient
      Get
         If mvarRSClient Is Nothing Then
            mvarRSClient = New RSClient
         End If

         RSClient = mvarRSClient
      End Get
   End Property

   Private mvarSolutionObjectsClient As SolutionObjectsClient
   Public ReadOnly Property SolutionObjectsClient() As SolutionObjectsClient
      Get
         If mvarSolutionObjectsClient Is Nothing Then
            ' Passes this instance in, so the solution objects client is tied to this
            ' SolutionClient.
            mvarSolutionObjectsClient = New SolutionObjectsClient(Me)
         End If

         SolutionObjectsClient = mvarSolutionObjectsClient
      End Get
   End Property

   Private mvarSolutionPivotStyles As SolutionPivotStyles
   Private mvarPowerPanelsRepositories As PowerPanels.Repositories.PowerPanelsRepositories
   Private mvarPowerPanelsRepositoriesNode As XmlNode
   Private mvarRecentDocuments As Cydalio.Common.Strings.CPStrings

   Public ReadOnly Property RootFolder() As String
      Get
         RootFolder = mvarRootFolder
      End Get
   End Property

#End Region

End Class
