' Mirrors the Win32 SHFILEOPSTRUCT read by SHFileOperation, field by field and in order; Friend
' keeps it inside this assembly.
Namespace Files
    Friend Structure SHFILEOPSTRUCT
        Dim hwnd As IntPtr
        Dim wFunc As Integer
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Short
        Dim fAnyOperationsAborted As Boolean
        Dim hNameMappings As IntPtr
        Dim lpszProgressTitle As String
    End Structure
End Namespace
