Namespace Files

    '*******************************************************************************************
    'Provides various file events
    '*******************************************************************************************
    Public Class FileEvents

        '*******************************************************************************************
        'Use this member to watch for the specified file
        '*******************************************************************************************
        Public WithEvents mvarWatcher As System.IO.FileSystemWatcher

        '*******************************************************************************************
        'Defines the possible file evemts type
        '*******************************************************************************************
        Enum FileEventTypeEnum
            ''' <summary>
            ''' Values start at 1, so an unset value of 0 matches no member.
            ''' </summary>
            FileCreated = 1
            FileDeleted = 2
            FileRenamed = 3
            FileError = 4
        End Enum

#Region " Events "
        '*******************************************************************************************
        'Notifies that the file has been created
        '*******************************************************************************************
        Public Event OnFileCreated(ByVal FileInfo As System.IO.FileInfo, ByVal EventType As FileEventTypeEnum)

        '*******************************************************************************************
        'Notifies that the file has been renamed
        '*******************************************************************************************
        Public Event OnFileRenamed(ByVal Fileinfo As System.IO.FileInfo, ByVal EventType As FileEventTypeEnum)

        '*******************************************************************************************
        'Notifies that the file has been deleted
        '*******************************************************************************************
        Public Event OnFileDeleted(ByVal FileInfo As System.IO.FileInfo, ByVal EventType As FileEventTypeEnum)

        '*******************************************************************************************
        'Notifies that an error was occured
        '*******************************************************************************************
        Public Event OnFileError(ByVal Exception As System.Exception, ByVal EventType As FileEventTypeEnum)

        '*******************************************************************************************
        'Notifies that an event was occured
        '*******************************************************************************************
        Public Event OnFileEvent(ByVal FileInfo As System.IO.FileInfo, ByVal EventType As FileEventTypeEnum)

#End Region

#Region " Methods & Functions "

        '*******************************************************************************************
        'Notifies that the file has been created
        '*******************************************************************************************
        Private Sub FileCreated(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)

            Dim Watcher As System.IO.FileSystemWatcher
            Dim Fileinfo As System.IO.FileInfo

            Watcher = CType(sender, System.IO.FileSystemWatcher)
            ' Creating a FileInfo does not open the file, so this works even if the file has been
            ' moved or deleted again since.
            Fileinfo = New System.IO.FileInfo(e.FullPath)

            Watcher = CType(sender, System.IO.FileSystemWatcher)

            ' The specific event is raised before the shared OnFileEvent, so its handlers run
            ' first. Both run on a thread-pool thread, because no SynchronizingObject is set on
            ' the watcher.
            RaiseEvent OnFileCreated(Fileinfo, FileEventTypeEnum.FileCreated)

            RaiseEvent OnFileEvent(Fileinfo, FileEventTypeEnum.FileCreated)

        End Sub

        '*******************************************************************************************
        'Notifies that the file has been renamed
        '*******************************************************************************************
        Private Sub FileRenamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs)

            Dim Watcher As System.IO.FileSystemWatcher
            Dim Fileinfo As System.IO.FileInfo

            Watcher = CType(sender, System.IO.FileSystemWatcher)
            ' For a rename, FullPath is the new name; the old path in e.OldFullPath is not passed
            ' on to handlers.
            Fileinfo = New System.IO.FileInfo(e.FullPath)

            Watcher = CType(sender, System.IO.FileSystemWatcher)

            RaiseEvent OnFileRenamed(Fileinfo, FileEventTypeEnum.FileRenamed)

            RaiseEvent OnFileEvent(Fileinfo, FileEventTypeEnum.FileRenamed)

        End Sub

        '*******************************************************************************************
        'Notifies that the file has been deleted
        '*******************************************************************************************
        Private Sub FileDeleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)

            Dim Watcher As System.IO.FileSystemWatcher
            Dim Fileinfo As System.IO.FileInfo

            Watcher = CType(sender, System.IO.FileSystemWatcher)
            ' The file is already gone when this runs, so the FileInfo only carries the path and
            ' its Exists is False.
            Fileinfo = New System.IO.FileInfo(e.FullPath)

            Watcher = CType(sender, System.IO.FileSystemWatcher)

            RaiseEvent OnFileDeleted(Fileinfo, FileEventTypeEnum.FileDeleted)

            RaiseEvent OnFileEvent(Fileinfo, FileEventTypeEnum.FileDeleted)

        End Sub

        '*******************************************************************************************
        'Notifies that a problem has been occured
        '*******************************************************************************************
        Private Sub FileError(ByVal sender As Object, ByVal e As System.IO.ErrorEventArgs)

            Dim Watcher As System.IO.FileSystemWatcher
            Dim Exception As System.Exception

            Watcher = CType(sender, System.IO.FileSystemWatcher)
            Exception = CType(e.GetException, System.Exception)

            Watcher = CType(sender, System.IO.FileSystemWatcher)

            ' Errors only reach OnFileError and never the shared OnFileEvent, because they carry
            ' an exception rather than a file.
            RaiseEvent OnFileError(Exception, FileEventTypeEnum.FileError)

        End Sub

#End Region

#Region " Constructor Methods "

        '*******************************************************************************************
        'Initializes a new instance of the FileEvents class.
        '*******************************************************************************************
        Public Sub New()
            MyBase.New()

            ' This watcher has no path, so it reports nothing until one is set and raising events
            ' is turned on through the public mvarWatcher member.
            mvarWatcher = New System.IO.FileSystemWatcher
            mvarWatcher.EnableRaisingEvents = False

            ' Only Created, Renamed, Deleted and Error are hooked below, so edits to a file's content
            ' raise no event.
            mvarWatcher.IncludeSubdirectories = False

            'Monitor the watcher for errors
            AddHandler mvarWatcher.Error, AddressOf FileError

            'Monitor this file for creation
            AddHandler mvarWatcher.Created, AddressOf FileCreated
            'Monitor this file for renaming
            AddHandler mvarWatcher.Renamed, AddressOf FileRenamed
            'Monitor this file for deletion
            AddHandler mvarWatcher.Deleted, AddressOf FileDeleted
        End Sub

        '*******************************************************************************************
        'Initializes a new instance of the FileEvents class, and sets the path 
        'of the FileSystemWatcher.
        '*******************************************************************************************
        Public Sub New(ByVal Path As String)
            MyBase.New()

            ' In Visual Basic a Nothing string also equals "", so Nothing takes the parameterless
            ' branch. A non-empty path to a folder that does not exist makes the watcher
            ' constructor throw.
            If Not Path = "" Then
                mvarWatcher = New System.IO.FileSystemWatcher(Path)
            Else
                mvarWatcher = New System.IO.FileSystemWatcher
            End If

            mvarWatcher.EnableRaisingEvents = Not Path = ""

            mvarWatcher.IncludeSubdirectories = False

            'Monitor the watcher for errors
            AddHandler mvarWatcher.Error, AddressOf FileError

            'Monitor this file for creation
            AddHandler mvarWatcher.Created, AddressOf FileCreated
            'Monitor this file for renaming
            AddHandler mvarWatcher.Renamed, AddressOf FileRenamed
            'Monitor this file for deletion
            AddHandler mvarWatcher.Deleted, AddressOf FileDeleted
        End Sub

        '*******************************************************************************************
        'Initializes a new instance of the FileEvents class, and sets the path 
        'and the subdirectory option of the FileSystemWatcher.
        '*******************************************************************************************
        Public Sub New(ByVal Path As String, ByVal Recursive As Boolean)
            MyBase.New()

            If Not Path = "" Then
                mvarWatcher = New System.IO.FileSystemWatcher(Path)
            Else
                mvarWatcher = New System.IO.FileSystemWatcher
            End If

            mvarWatcher.EnableRaisingEvents = Not Path = ""

            ' Recursive maps straight to IncludeSubdirectories. The other constructors always
            ' watch the top folder only.
            mvarWatcher.IncludeSubdirectories = Recursive

            'Monitor the watcher for errors
            AddHandler mvarWatcher.Error, AddressOf FileError

            'Monitor this file for creation
            AddHandler mvarWatcher.Created, AddressOf FileCreated
            'Monitor this file for renaming
            AddHandler mvarWatcher.Renamed, AddressOf FileRenamed
            'Monitor this file for deletion
            AddHandler mvarWatcher.Deleted, AddressOf FileDeleted
        End Sub

#End Region

    End Class

End Namespace
