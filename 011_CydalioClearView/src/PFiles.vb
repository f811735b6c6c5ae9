' PFiles: file and folder names the program makes. CommentExplorer.CommentFile asks it for
' a folder name of its own under the comments work folder; every name it gives is a new GUID, whatever
' the two switches its caller passes.

Friend Module PFiles

    Friend Function UniqueFolderName(ByVal MyFirstSwitch As Boolean, ByVal MySecondSwitch As Boolean) As String
        Return Guid.NewGuid().ToString("N")
    End Function

End Module
