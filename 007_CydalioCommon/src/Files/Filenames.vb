' Shared helpers for file, folder and drive names. Most methods pass one call straight to
' System.IO Path, File or Directory and return its result as is, while a few call kernel32
' functions through P/Invoke with a 256-character StringBuilder buffer that the API fills.
' SystemFolderName cuts the API text at its first null with GetVbString and makes sure the result
' ends in a directory separator. DriveExists calls GetLogicalDriveStrings twice, first for the
' size and then for the contents. The class keeps no state between calls beyond its constants.
Imports System.IO                ' For Path
Imports System.Text              ' For StringBuilder
Imports System.Runtime.InteropServices

Namespace Files

Public Class Filenames
#Region " Win32 Call Declarations "
   ''' <summary>
   ''' Fills LongName with the long form of Shortname, up to BufferSize characters. No CharSet is
   ''' given, so strings are marshaled with the default Ansi setting.
   ''' </summary>
   <DllImport("kernel32.dll", EntryPoint:="GetLongPathName")> _
   Public Shared Function GetLongPathName(ByVal Shortname As String, ByVal LongName As Text.StringBuilder, ByVal BufferSize As Integer) As Integer
   End Function

   ''' <summary>
   ''' With CharSet.Auto the runtime picks the character width that suits the platform. The return
   ''' value is the length written, or the size needed, and the callers below ignore it.
   ''' </summary>
   <DllImport("kernel32.dll", EntryPoint:="GetShortPathName", CharSet:=CharSet.Auto)> _
   Public Shared Function GetShortPathName( _
     <MarshalAs(UnmanagedType.LPTStr)> ByVal Path As String, _
     <MarshalAs(UnmanagedType.LPTStr)> ByVal ShortPath As Text.StringBuilder, _
     ByVal ShortPathLength As Integer) As Integer
   End Function

   ''' <summary>
   ''' Called with a length of 0, it returns the buffer size the drive list needs. Called with a
   ''' buffer that large, it writes each root name, such as "C:\", followed by a null.
   ''' </summary>
   Public Declare Function GetLogicalDriveStrings Lib "kernel32" Alias _
      "GetLogicalDriveStringsA" (ByVal BufferLength As Integer, ByVal Buffer _
       As String) As Integer

   Public Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" _
      (ByVal Path As Text.StringBuilder, ByVal PrefixString As String, ByVal Unique As Integer, ByVal TempFileName As Text.StringBuilder) As Integer

   Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" _
      (ByVal BufferLength As Integer, ByVal Buffer As Text.StringBuilder) As Integer

   Public Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" _
      (ByVal Buffer As Text.StringBuilder, ByVal Size As Integer) As Integer

   ''' <summary>
   ''' Writes the system folder path into Buffer and returns its length, or 0 on failure;
   ''' SystemFolderName treats 0 as failure.
   ''' </summary>
   Public Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" _
      (ByVal Buffer As Text.StringBuilder, ByVal Size As Integer) As Integer

   <DllImport("imagehlp.dll", EntryPoint:="SearchTreeForFile")> _
   Private Shared Function SearchTreeForFile( _
     <MarshalAs(UnmanagedType.LPTStr)> ByVal RootPath As Text.StringBuilder, _
     <MarshalAs(UnmanagedType.LPTStr)> ByVal InputPathName As Text.StringBuilder, _
     <MarshalAs(UnmanagedType.LPTStr)> ByVal OutputPathBuffer As Text.StringBuilder) As Boolean
   End Function

   Public Declare Function GetSystemDefaultLCID Lib "kernel32" () As Integer

   Public Declare Function GetSystemMetrics Lib "user32" (ByVal Index As Integer) As Integer
#End Region

#Region " Constants "
   Private Const DECLARED_MODULE_NAME As String = "GarroTix.Files.Filenames"
   Private Const MAX_PATH = 260
   ''' <summary>
   ''' Passed as the size to GetSystemDirectory, one less than the 256 characters allocated, so the
   ''' API is never told the buffer is bigger than it is.
   ''' </summary>
   Private Const MAX_SIZE = 255  ' 254 + NULL

   ' CSIDLs (Constant Special Item ID List) -- specifying intended
   ' recipient of a file operation. These CSIDLs are meant to
   ' replace hard-coded path searches in all versions of Windows
   ' (past, present, and future).  This ensures that your application
   ' draws the appropriate icons for the user's Desktop and Start
   ' menu, etc. NOTE: Windows passes you pointers in the form of
   ' PIDLs. The system provides the API calls to convert the PIDLs
   ' into strings that represent a file path.

   Private Const SHARD_PIDL = &H1
   Private Const SHARD_PATH = &H2

   Private Const CSIDL_DESKTOP = &H0
   Private Const CSIDL_INTERNET = &H1
   Private Const CSIDL_PROGRAMS = &H2
   Private Const CSIDL_CONTROLS = &H3
   Private Const CSIDL_PRINTERS = &H4
   Private Const CSIDL_PERSONAL = &H5
   Private Const CSIDL_FAVORITES = &H6
   Private Const CSIDL_STARTUP = &H7
   Private Const CSIDL_RECENT = &H8
   Private Const CSIDL_SENDTO = &H9
   Private Const CSIDL_BITBUCKET = &HA
   Private Const CSIDL_STARTMENU = &HB
   Private Const CSIDL_DESKTOPDIRECTORY = &H10
   Private Const CSIDL_DRIVES = &H11
   Private Const CSIDL_NETWORK = &H12
   Private Const CSIDL_NETHOOD = &H13
   Private Const CSIDL_FONTS = &H14
   Private Const CSIDL_TEMPLATES = &H15
   Private Const CSIDL_COMMON_STARTMENU = &H16
   Private Const CSIDL_COMMON_PROGRAMS = &H17
   Private Const CSIDL_COMMON_STARTUP = &H18
   Private Const CSIDL_COMMON_DESKTOPDIRECTORY = &H19
   Private Const CSIDL_APPDATA = &H1A
   Private Const CSIDL_PRINTHOOD = &H1B
   Private Const CSIDL_LOCAL_APPDATA = &H1C
   Private Const CSIDL_ALTSTARTUP = &H1D
   Private Const CSIDL_COMMON_ALTSTARTUP = &H1E
   Private Const CSIDL_COMMON_FAVORITES = &H1F
   Private Const CSIDL_INTERNET_CACHE = &H20
   Private Const CSIDL_COOKIES = &H21
   Private Const CSIDL_HISTORY = &H22
   Private Const CSIDL_COMMON_APPDATA = &H23
   Private Const CSIDL_WINDOWS = &H24
   Private Const CSIDL_SYSTEM = &H25
   Private Const CSIDL_PROGRAM_FILES = &H26
   Private Const CSIDL_MYPICTURES = &H27
   Private Const CSIDL_PROFILE = &H28
   Private Const CSIDL_PROGRAM_FILES_COMMON = &H2B
   Private Const CSIDL_COMMON_TEMPLATES = &H2D
   Private Const CSIDL_COMMON_DOCUMENTS = &H2E
   Private Const CSIDL_COMMON_ADMINTOOLS = &H2F
   Private Const CSIDL_ADMINTOOLS = &H30
   ''' <summary>
   ''' Flag bits go in the high byte, above the folder ids. For example, CSIDL_APPDATA Or
   ''' CSIDL_FLAG_CREATE is &amp;H801A, and ANDing that with CSIDL_FLAG_MASK leaves &amp;H8000.
   ''' </summary>
   Private Const CSIDL_FLAG_CREATE = &H8000
   Private Const CSIDL_FLAG_DONT_VERIFY = &H4000
   Private Const CSIDL_FLAG_MASK = &HFF00

   ''' <summary>
   ''' Bit flags for a folder browse dialog, meant to be combined with Or.
   ''' </summary>
   Private Const BIF_RETURNONLYFSDIRS = &H1
   Private Const BIF_DONTGOBELOWDOMAIN = &H2
   Private Const BIF_STATUSTEXT = &H4
   Private Const BIF_RETURNFSANCESTORS = &H8
   Private Const BIF_EDITBOX = &H10
   Private Const BIF_VALIDATE = &H20
   Private Const BIF_USENEWUI = &H40
   Private Const BIF_BROWSEFORCOMPUTER = &H1000
   Private Const BIF_BROWSEFORPRINTER = &H2000
   Private Const BIF_BROWSEINCLUDEFILES = &H4000
#End Region

   ''' <summary>
   ''' Returns the system folder with a trailing separator, or Nothing when the API reports failure.
   ''' For example, if the API writes "C:\Windows\System32", the last character is not a separator,
   ''' so "C:\Windows\System32\" is returned.
   ''' </summary>
   Public Shared Function SystemFolderName() As String
      Dim x As Text.StringBuilder
      Dim s0 As String
      Dim fOk As Boolean

      x = New Text.StringBuilder(256)
      fOk = GetSystemDirectory(x, MAX_SIZE) > 0
      If fOk Then
         ' Cuts the text at its first null in case the buffer holds one.
         s0 = GetVbString(x.ToString())
         fOk = Right$(s0, 1) = CStr(System.IO.Path.DirectorySeparatorChar)
         If fOk Then
            SystemFolderName = s0
         Else
            SystemFolderName = s0 & System.IO.Path.DirectorySeparatorChar
         End If
      Else
         SystemFolderName = Nothing
      End If
   End Function

   Public Shared Function TempFolderName() As String
      TempFolderName = System.IO.Path.GetTempPath()
   End Function

   ''' <summary>
   ''' Path.GetTempFileName creates an empty file on disk and returns its full path, so the caller
   ''' must delete that file.
   ''' </summary>
   Public Shared Function TempFileName() As String
      TempFileName = System.IO.Path.GetTempFileName()
   End Function

   ''' <summary>
   ''' Matches DriveName as a case-insensitive substring of each root name, so "c", "C:" and "c:\"
   ''' all match "C:\". An empty DriveName matches as soon as any drive is listed, because InStr
   ''' finds an empty string at position 1.
   ''' </summary>
   Public Shared Function DriveExists(ByVal DriveName As String) As Boolean
      Dim i As Integer
      Dim SystemDriveNames() As String
      Dim sTemp As String
      Dim DriveCount As Integer
      Dim fStill As Boolean
      Dim fFound As Boolean

      sTemp = ""
      ' The first call passes an empty buffer only to learn the size needed.
      DriveCount = GetLogicalDriveStrings(0, sTemp)
      sTemp = New String(" "c, DriveCount)
      fStill = GetLogicalDriveStrings(DriveCount, sTemp) <> 0
      If fStill Then
         ' Splitting on nulls leaves empty entries after the last name, for example "C:\", "D:\",
         ' "", "". The loop skips those.
         SystemDriveNames = sTemp.Split(Chr(0))
         For i = SystemDriveNames.GetLowerBound(0) To SystemDriveNames.GetUpperBound(0)
            fStill = SystemDriveNames(i) <> ""
            If fStill Then
               fFound = InStr(1, SystemDriveNames(i), DriveName, CompareMethod.Text) > 0
               If fFound Then
                  DriveExists = True
                  Exit Function
               End If
            End If
         Next
      End If
      ' Reached when the API fails, or when no entry contains DriveName.
      DriveExists = False
   End Function

   Public Shared Function FolderExists(ByVal FolderName As String) As Boolean
      FolderExists = System.IO.Directory.Exists(FolderName)
   End Function

   Public Shared Function FileExists(ByVal InputFilename As String) As Boolean
      FileExists = System.IO.File.Exists(InputFilename)
   End Function

   Public Shared Function HasExtension(ByVal InputFilename As String) As Boolean
      HasExtension = System.IO.Path.HasExtension(InputFilename)
   End Function

   Public Shared Function IsAbsolutePath(ByVal InputFilename As String) As Boolean
      IsAbsolutePath = System.IO.Path.IsPathRooted(InputFilename)
   End Function

   Public Shared Function IsRelativePath(ByVal InputFilename As String) As Boolean
      IsRelativePath = Not System.IO.Path.IsPathRooted(InputFilename)
   End Function

   Public Shared Function IsUNCName(ByVal PathName As String) As Boolean
      ' The two leading characters are looked up in "\\//\", whose two-character pieces are "\\",
      ' "\/", "//" and "/\", so any pair of slashes in any mix counts. "\\server\share" gives True
      ' and "C:\x" gives False. The length test stops a single "\", or an empty string, from
      ' matching.
      IsUNCName = InStr("\\/" & "/\", Left(PathName, 2), CompareMethod.Binary) > 0 And Len(PathName) > 1
   End Function

   Public Shared Function AbsolutePath(ByVal InputFilename As String) As String
      AbsolutePath = System.IO.Path.GetFullPath(InputFilename)
   End Function

   Public Shared Function FolderName(ByVal InputFilename As String) As String
      FolderName = System.IO.Path.GetDirectoryName(InputFilename)
   End Function

   Public Shared Function RootFolderName(ByVal InputFilename As String) As String
      RootFolderName = System.IO.Path.GetPathRoot(InputFilename)
   End Function

   Public Shared Function Filename(ByVal InputFilename As String) As String
      Filename = System.IO.Path.GetFileName(InputFilename)
   End Function

   Public Shared Function Extension(ByVal InputFilename As String) As String
      Extension = System.IO.Path.GetExtension(InputFilename)
   End Function

   Public Shared Function FilenameWithoutExtension(ByVal InputFilename As String) As String
      FilenameWithoutExtension = System.IO.Path.GetFileNameWithoutExtension(InputFilename)
   End Function

   Public Shared Function ChangeExtension(ByVal InputFilename As String, ByVal NewExtension As String) As String
      ChangeExtension = System.IO.Path.ChangeExtension(InputFilename, NewExtension)
   End Function

   Public Shared Function CombinePaths(ByVal PathA As String, ByVal PathB As String) As String
      CombinePaths = System.IO.Path.Combine(PathA, PathB)
   End Function

   ''' <summary>
   ''' The buffer's capacity of 256 is passed as the size. The API's return value is not checked, so
   ''' the result is whatever text the buffer holds after the call.
   ''' </summary>
   Public Shared Function LongPathName(ByVal ShortFilename As String) As String
      Dim lRetVal As Integer
      Dim sLongPath As String
      Dim x As Text.StringBuilder

      x = New Text.StringBuilder(256)
      lRetVal = x.Capacity

      Try
         GetLongPathName(ShortFilename, x, lRetVal)
         sLongPath = x.ToString
      Catch ex As Exception
         ' Any exception thrown by the native call becomes an empty string instead of reaching the
         ' caller.
         sLongPath = ""
      End Try

      LongPathName = sLongPath
   End Function

   ''' <summary>
   ''' Works like LongPathName in the other direction, with the same buffer size and the same
   ''' empty-string result on an exception.
   ''' </summary>
   Public Shared Function ShortPathName(ByVal LongFilename As String) As String
      Dim r As Integer
      Dim s1 As String
      Dim x As Text.StringBuilder

      x = New Text.StringBuilder(256)
      r = x.Capacity

      Try
         GetShortPathName(LongFilename, x, r)
         s1 = x.ToString
      Catch e As Exception
         s1 = ""
      End Try

      ShortPathName = s1
   End Function

   ''' <summary>
   ''' Returns the text before the first null, or the whole input if it has no null. For example,
   ''' "ABC" &amp; vbNullChar &amp; "junk" gives l = 4, so "ABC" is returned.
   ''' </summary>
   Private Shared Function GetVbString(ByVal InputString As Object) As String
      Dim l As Integer
      Dim fOk As Boolean

      l = InStr(InputString, vbNullChar)
      fOk = l > 0

      If fOk Then
         GetVbString = Left$(InputString, l - 1)
      Else
         GetVbString = InputString
      End If
   End Function
End Class
End Namespace
