' Sends one file to the Recycle Bin through the shell's delete operation, checking first that it
' exists and optionally showing a message box when the file is missing or the call throws.
Imports System.IO
Imports System.IO.File

Namespace Files
    Public Class RecycleBin
        Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
        Private Const FO_DELETE As Short = &H3S
        Private Const FOF_ALLOWUNDO As Short = &H40S
        Private Const FOF_NOCONFIRMATION As Short = &H10S

        ''' <summary>
        ''' Returns False when the file is missing or the shell call fails or throws, otherwise True.
        ''' </summary>
        Public Shared Function FileDelete(ByRef Filename As String, ByVal ShowDialogOnError As Boolean) As Boolean
            Dim FileOp As SHFILEOPSTRUCT
            Dim FileExists As Boolean
            ' Allowing undo is what routes the delete to the Recycle Bin instead of removing the
            ' file permanently, and no-confirmation suppresses the shell's prompt.
            FileOp.fFlags = (FOF_ALLOWUNDO Or FOF_NOCONFIRMATION)
            FileOp.wFunc = FO_DELETE
            ' The extra null gives the double-null ending the shell requires for its source list.
            FileOp.pFrom = Filename & vbNullChar
            FileOp.lpszProgressTitle = "Sending " & Filename & " to the Recycle Bin"
            ' Holds True when the file is missing.
            FileExists = Not (Exists(Filename))

            If FileExists Then
                If ShowDialogOnError Then
                    MsgBox("Could not find " & Filename & "." & ControlChars.NewLine & "Please verify the path.")
                End If
                Return False
            End If
            FileOp.pTo = vbNullChar
            Try
                ' Only a zero result from the shell counts as success.
                Return (SHFileOperation(FileOp) = 0)
            Catch ex As Exception
                If ShowDialogOnError Then MsgBox(ex.Message)
                Return False
            End Try

        End Function

    End Class
End Namespace
