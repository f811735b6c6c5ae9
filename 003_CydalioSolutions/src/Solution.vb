' Represents one solution directory on disk and the folders a caller reaches through it. The
' constructor records the path and at once calls InitialiseRepository, which can create the
' solution, Reports and DataSources directories. The Reports and ExternalReports properties each
' build their SolutionFolder lazily and cache it only once it reports itself valid. The
' GetExternal… and GetRepositoryReport… methods place files or names in the ExternalReports
' folder, turning every failure into Nothing or an empty string. DataSourceClient is also built on
' first use and given this Solution.
Imports System.IO
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices
Imports Cydalio.Common
Imports Cydalio.Common.Strings


Public Class Solution : Implements IToolTip

    '#######################################################################################################
    '############################ LOCAL ATTRIBUTES AND PROPERTIES ##########################################
    '#######################################################################################################

    Private mvarDisplayName As String
    ''' <summary>
    ''' Solution root path as passed to the constructor; every location property except
    ''' ExternalReportsLocation is built from it by appending a subfolder name.
    ''' </summary>
    Private mvarDisplayLocation As String
    Private mvarIsValid As Boolean
    ''' <summary>
    ''' Owner client; supplies the OLAP client, the external call directory and the root folder used
    ''' by IsPersonal.
    ''' </summary>
    Private mvarSolutionClient As SolutionClient
    ''' <summary>
    ''' Built on first access of DataSourceClient and then reused, so all callers share one
    ''' instance.
    ''' </summary>
    Private mvarDataSourceClient As DataSourceClient
    ''' <summary>
    ''' Cached folder objects; they stay Nothing until a valid SolutionFolder has been built, so
    ''' each getter keeps retrying until one succeeds.
    ''' </summary>
    Private mvarReportsFolder As SolutionFolder
    Private mvarExternalReportsFolder As SolutionFolder

    '#######################################################################################################
    '############################ CONSTRUCTOR ##############################################################
    '#######################################################################################################

    Public Sub New(ByVal MySolutionClient As SolutionClient, ByVal MyDirectory As String, _
       Optional ByVal MyCreateSolution As Boolean = False)
        ' The fields must be set before InitialiseRepository runs, because it reads
        ' mvarDisplayLocation and the location properties derived from it.
        mvarSolutionClient = MySolutionClient
        mvarDisplayLocation = MyDirectory
        ' DisplayName stays empty unless InitialiseRepository finds or creates the directory.
        mvarDisplayName = ""
        InitialiseRepository(MyCreateSolution)
    End Sub

    ''' <summary>
    ''' Shared factory with the same arguments and effect as the constructor.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MySolutionClient As SolutionClient, ByVal MyDirectory As String, _
       Optional ByVal MyCreateSolution As Boolean = False) As Solution
        Return New Solution(MySolutionClient, MyDirectory, MyCreateSolution)
    End Function

    '#######################################################################################################
    '############################ PRIVATE METHODS ##########################################################
    '#######################################################################################################

    Private Sub InitialiseRepository(Optional ByVal MyCreateSolution As Boolean = False)

        ' Any exception is swallowed, so construction does not fail on I/O errors; the caller must
        ' check IsValid to learn whether the directories exist.
        Try

            Dim SolutionDirectory As DirectoryInfo
            ' A Nothing or empty location leaves the solution with no name and creates nothing.
            Dim NoLocation As Boolean = mvarDisplayLocation Is Nothing

            If NoLocation Then
                Exit Sub
            End If

            NoLocation = mvarDisplayLocation.Equals(String.Empty)

            If NoLocation Then
                Exit Sub
            End If

            SolutionDirectory = New DirectoryInfo(mvarDisplayLocation)

            ' An existing directory always gets its name; subfolders are added only when
            ' MyCreateSolution is True.
            If SolutionDirectory.Exists Then
                mvarDisplayName = SolutionDirectory.Name

                If MyCreateSolution Then
                    Dim DataSourcesDirectory As DirectoryInfo
                    Dim ReportsDirectory As DirectoryInfo

                    ' Reports is created before DataSources, so if the second Create throws,
                    ' Reports may already exist.
                    DataSourcesDirectory = New DirectoryInfo(Me.DataSourcesLocation)
                    ReportsDirectory = New DirectoryInfo(Me.ReportsLocation)

                    If Not ReportsDirectory.Exists Then
                        ReportsDirectory.Create()
                    End If

                    If Not DataSourcesDirectory.Exists Then
                        DataSourcesDirectory.Create()
                    End If
                End If
            Else
                ' For a missing directory without MyCreateSolution nothing happens, DisplayName
                ' stays empty and IsValid is False.
                If MyCreateSolution Then
                    SolutionDirectory.Create()
                    mvarDisplayName = SolutionDirectory.Name

                    Dim DataSourcesDirectory As DirectoryInfo
                    Dim ReportsDirectory As DirectoryInfo

                    DataSourcesDirectory = New DirectoryInfo(Me.DataSourcesLocation)
                    ReportsDirectory = New DirectoryInfo(Me.ReportsLocation)

                    If Not ReportsDirectory.Exists Then
                        ReportsDirectory.Create()
                    End If

                    If Not DataSourcesDirectory.Exists Then
                        DataSourcesDirectory.Create()
                    End If
                End If
            End If

        Catch ex As System.Exception
        End Try

    End Sub

    '#############################################################################################
    '#############################################################################################
    '#############################################################################################

    Private Function RecursiveFindRepositoryFolderByPath(ByVal MyFolder As SolutionFolder, ByVal myPath As String) As SolutionFolder
        ' Depth-first search from MyFolder for the folder whose DisplayLocation matches myPath,
        ' ignoring case through ToLower on both sides.
        Dim ChildFolders As SolutionFolders
        Dim FoundFolder As SolutionFolder
        Dim ReturnValue As SolutionFolder
        Dim ChildFolder As SolutionFolder
        Dim Found As Boolean

        ' Starts as Nothing so a folder with no children and no match returns Nothing.
        FoundFolder = Nothing

        Found = MyFolder.DisplayLocation.ToLower.Equals(myPath.ToLower)

        If Found Then
            ReturnValue = MyFolder
            GoTo EndRecursiveFind
        End If

        ChildFolders = MyFolder.SolutionFolders

        ' Stops at the first child subtree that yields a match, so with duplicate paths the
        ' earliest match in child order wins.
        For Each ChildFolder In ChildFolders
            FoundFolder = RecursiveFindRepositoryFolderByPath(ChildFolder, myPath)
            Found = Not FoundFolder Is Nothing
            If Found Then Exit For
        Next

        ReturnValue = FoundFolder

EndRecursiveFind:
        Return ReturnValue
    End Function

    '#######################################################################################################
    '############################ PUBLIC PROPERTIES ########################################################
    '#######################################################################################################

    Public ReadOnly Property SolutionClient() As SolutionClient
        Get
            Return mvarSolutionClient
        End Get
    End Property

    ''' <summary>
    ''' Lazily created; passing Me gives the data source client access back to this solution.
    ''' </summary>
    Public ReadOnly Property DataSourceClient() As DataSourceClient
        Get
            If mvarDataSourceClient Is Nothing Then
                mvarDataSourceClient = New DataSourceClient(Me)
            End If
            Return mvarDataSourceClient
        End Get
    End Property

    Public ReadOnly Property OlapClient() As OlapClient
        Get
            Return mvarSolutionClient.OlapClient
        End Get
    End Property

    ''' <summary>
    ''' Builds the Reports folder on first use, creating the directory if it is missing. With an
    ''' empty DisplayLocation, ReportsLocation is empty, the DirectoryInfo constructor throws, the
    ''' exception is swallowed and the getter returns Nothing.
    ''' </summary>
    Public ReadOnly Property Reports() As SolutionFolder
        Get
            If mvarReportsFolder Is Nothing Then
                Try
                    Dim ReportsFolder As SolutionFolder

                    If Not Directory.Exists(Me.ReportsLocation) Then
                        Dim CurrentDirectory As DirectoryInfo

                        CurrentDirectory = New DirectoryInfo(CStr(Me.ReportsLocation))
                        CurrentDirectory.Create()

                        ReportsFolder = New SolutionFolder(Me, Nothing, CurrentDirectory.FullName)
                    Else
                        Dim CurrentDirectory As DirectoryInfo

                        CurrentDirectory = New DirectoryInfo(CStr(Me.ReportsLocation))

                        ReportsFolder = New SolutionFolder(Me, Nothing, CurrentDirectory.FullName)
                    End If

                    ' An invalid folder is not cached, so the next access rebuilds it.
                    If ReportsFolder.IsValid Then
                        mvarReportsFolder = ReportsFolder
                    End If
                Catch ex As System.Exception
                End Try
            End If
            Return mvarReportsFolder
        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern as Reports, but the directory comes from the owner client's
    ''' ExternalCallDirectory rather than from beneath the solution path.
    ''' </summary>
    Public ReadOnly Property ExternalReports() As SolutionFolder
        Get
            If mvarExternalReportsFolder Is Nothing Then
                Try
                    Dim ExternalReportsFolder As SolutionFolder

                    If Not Directory.Exists(Me.ExternalReportsLocation) Then
                        Dim CurrentDirectory As DirectoryInfo

                        CurrentDirectory = New DirectoryInfo(CStr(Me.ExternalReportsLocation))
                        CurrentDirectory.Create()

                        ExternalReportsFolder = New SolutionFolder(Me, Nothing, CurrentDirectory.FullName)
                    Else
                        Dim CurrentDirectory As DirectoryInfo

                        CurrentDirectory = New DirectoryInfo(CStr(Me.ExternalReportsLocation))

                        ExternalReportsFolder = New SolutionFolder(Me, Nothing, CurrentDirectory.FullName)
                    End If

                    If ExternalReportsFolder.IsValid Then
                        mvarExternalReportsFolder = ExternalReportsFolder
                    End If
                Catch ex As System.Exception
                End Try
            End If
            Return mvarExternalReportsFolder
        End Get
    End Property

    Public ReadOnly Property DisplayLocation() As String
        Get
            Return mvarDisplayLocation
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            ' True only when the root, Reports and DataSources directories all exist at the time
            ' of the call; nothing is cached.
            Return Directory.Exists(Me.DisplayLocation) AndAlso _
                   Directory.Exists(Me.ReportsLocation) AndAlso _
                   Directory.Exists(Me.DataSourcesLocation)
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            Return mvarDisplayName
        End Get
    End Property

    Public ReadOnly Property ReportsLocation() As String
        Get
            ' Returns an empty string rather than "\Reports" when there is no location.
            If String.IsNullOrEmpty(mvarDisplayLocation) Then Return String.Empty
            Return mvarDisplayLocation & "\Reports"
        End Get
    End Property

    Public ReadOnly Property ExternalReportsLocation() As String
        Get
            Return mvarSolutionClient.ExternalCallDirectory
        End Get
    End Property

    Public ReadOnly Property DataSourcesLocation() As String
        Get
            ' No empty check here: an empty location yields "\DataSources".
            Return mvarDisplayLocation & "\DataSources"
        End Get
    End Property

    Public ReadOnly Property IsPersonal() As Boolean
        Get
            ' String.Equals is ordinal and case-sensitive, so paths differing only in case or a
            ' trailing backslash count as not personal.
            Return mvarDisplayLocation.Equals(mvarSolutionClient.RootFolder)

        End Get
    End Property

    '#######################################################################################################
    '############################ IToolTip METHODS #########################################################
    '#######################################################################################################

    Public ReadOnly Property LongTooltip() As String Implements IToolTip.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ShortTooltip() As String Implements IToolTip.ShortTooltip
        Get

            Dim TooltipRow As String
            Dim Tooltip As String
            Dim ReturnValue As String

            Tooltip = String.Empty
            Tooltip = Tooltip & "<table><tr><td><parm><img src='res://Repository'></parm></td>"
            Tooltip = Tooltip & "<td><parm></parm></td>"

            Tooltip = Tooltip & "<td><b><parm>@Title</parm></b></td></tr></table>"
            ' The title is substituted before the rule and row are appended, so "@Title" inside
            ' the location text is not replaced.
            Tooltip = Replace(Tooltip, "@Title", Me.DisplayName)

            Tooltip = Tooltip & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

            TooltipRow = String.Empty
            Tooltip = Tooltip & "<table>"
            TooltipRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            ' @PropertyName is replaced before @PropertyValue, so the second Replace acts only on
            ' the value placeholder.
            TooltipRow = Replace(TooltipRow, "@PropertyName", "@Location")
            TooltipRow = Replace(TooltipRow, "@PropertyValue", Me.DisplayLocation)
            Tooltip = Tooltip & TooltipRow

            Tooltip = Tooltip & "</table>"

            ReturnValue = Tooltip
            Return ReturnValue

        End Get

    End Property

    Public Sub SetToolTip() Implements IToolTip.SetToolTip

    End Sub

    '#######################################################################################################
    '############################ PUBLIC METHODS ###########################################################
    '#######################################################################################################

    Public Function GetExternalSolutionFile(ByVal MyFileName As String) As SolutionFile
        Dim SolutionFile As SolutionFile = Nothing
        Dim FileName As String
        Dim ExternalFile As FileInfo
        Dim FileNameTemp As String
        Dim ExternalFileExists As Boolean

        Try
            ' Copies an existing file into the ExternalReports folder and wraps the copy; returns
            ' Nothing if the source is missing or any step throws.
            ExternalFile = New FileInfo(MyFileName)

            If ExternalFile.Exists Then

                ' Derives the bare file name without extension. For example,
                ' "C:\In\Sales.Cydalio" gives Name "Sales.Cydalio", and removing Extension
                ' ".Cydalio" leaves "Sales".
                FileName = Replace(ExternalFile.Name, ExternalFile.DirectoryName, String.Empty)
                ' Removes any path separators that remain in the name before the extension is
                ' removed.
                FileName = Replace(FileName, "\", String.Empty)
                FileName = Replace(FileName, "/", String.Empty)
                ' The match is ordinal, so the extension is removed only if its case matches
                ' exactly; FileInfo.Extension comes from the same name, so it normally does.
                If FileName.EndsWith(ExternalFile.Extension, StringComparison.Ordinal) Then FileName = FileName.Substring(0, FileName.Length - ExternalFile.Extension.Length)

                FileNameTemp = String.Empty
                ' Example: source "C:\In\Sales.Cydalio" with ExternalReports at "D:\Ext" gives
                ' "D:\Ext\Sales.Cydalio" as the target.
                FileNameTemp = Me.ExternalReports.DisplayLocation & "\" & FileName & ExternalFile.Extension

                ExternalFileExists = File.Exists(FileNameTemp)

                If ExternalFileExists Then
                    ' When that target already exists, SolutionFolder.GetCopyFileName supplies
                    ' another name in the same folder, so File.Copy does not meet an existing file
                    ' at the first choice.
                    FileNameTemp = SolutionFolder.GetCopyFileName(Me.ExternalReports.DisplayLocation, FileName, ExternalFile.Extension, 100000)
                End If

                ' The original file is left in place; only the copy is wrapped.
                File.Copy(ExternalFile.FullName, FileNameTemp)

                ' The wrapper's parent is the cached ExternalReports folder.
                SolutionFile = New SolutionFile(Me.ExternalReports, New FileInfo(FileNameTemp))
            End If

        Catch ex As System.Exception
            SolutionFile = Nothing
        Finally
        End Try

        Return SolutionFile
    End Function


    Public Function GetExternalSolutionFileForMail(ByVal MyFileName As String) As SolutionFile

        ' Unlike GetExternalSolutionFile, no source file is read or copied; only a target path is
        ' chosen and handed to the folder.
        Dim ExternalFile As SolutionFile = Nothing
        Dim ExternalFileExists As Boolean

        Try
            Dim FileNameTemp As String = String.Empty

            ' MyFileName is taken as a base name without extension, and ".Cydalio" is always
            ' appended.
            FileNameTemp = Me.ExternalReports.DisplayLocation & "\" & MyFileName & ".Cydalio"

            ExternalFileExists = System.IO.File.Exists(FileNameTemp)

            If ExternalFileExists Then
                ' A clash gets a replacement name from GetCopyFileName, as in
                ' GetExternalSolutionFile.
                FileNameTemp = SolutionFolder.GetCopyFileName(Me.ExternalReports.DisplayLocation, MyFileName, ".Cydalio", 100000)
            End If

            ' Any exception, including a Nothing ExternalReports, is swallowed and the method
            ' returns Nothing.
            ExternalFile = Me.ExternalReports.GetQueryFile(FileNameTemp)

        Catch ex As System.Exception
        Finally

        End Try

        Return ExternalFile
    End Function

    Public Function GetRepositoryReportFile() As SolutionFile
        Dim RepositoryReportFile As SolutionFile = Nothing

        Try
            Dim FileName As String = String.Empty
            ' Builds a path in ExternalReports named from GuidHelper.GetGUID with the ".Cydalio"
            ' extension, then asks the folder for a file object at that path.
            FileName = Me.ExternalReports.DisplayLocation & "\" & GuidHelper.GetGUID(False, True) & ".Cydalio"

            RepositoryReportFile = Me.ExternalReports.GetQueryFile(FileName)

        Catch ex As System.Exception
        Finally

        End Try

        Return RepositoryReportFile

    End Function

    Public Function GetRepositoryReportFileName() As String
        Dim RepositoryFileName As String
        Try
            ' Builds the same kind of path as GetRepositoryReportFile but returns only the string;
            ' an empty string means the path could not be built, for example because
            ' ExternalReports is Nothing.
            RepositoryFileName = Me.ExternalReports.DisplayLocation & "\" & GuidHelper.GetGUID(False, True) & ".Cydalio"
        Catch ex As System.Exception
            RepositoryFileName = String.Empty
        Finally

        End Try
        Return RepositoryFileName
    End Function

    ''' <summary>
    ''' True when the solution has at least one registered data source.
    ''' </summary>
    Public ReadOnly Property HasDataSource() As Boolean
        Get
            ' Reading this creates the DataSourceClient on first use if it does not exist yet.
            Return Me.DataSourceClient.DataSources.Count > 0
        End Get
    End Property
End Class
