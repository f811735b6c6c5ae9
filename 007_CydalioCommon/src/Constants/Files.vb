' Defines the application's file extensions and builds its per-user folder paths.
' APPLICATION_ROOT_FOLDER joins the user's Personal (Documents) folder with APPLICATION_NAME, and
' each other folder property adds one fixed subfolder to that root. Paths are rebuilt on every
' read, nothing is cached, and no folder is created or checked.
Namespace Constants
Public Class Files

    Public Const APPLICATION_NAME As String = "PowerPanels"

    ''' <summary>
    ''' The configuration and solution extensions have the same text, so the extension alone cannot
    ''' tell the two kinds of file apart.
    ''' </summary>
    Public Const CONFIGURATION_FILE_EXTENSION As String = "Cydalio"
    ''' <summary>
    ''' This is the extension with a leading dot, e.g. "." + "Cydalio" gives ".Cydalio".
    ''' </summary>
    Public Const CONFIGURATION_FILE_EXTENSION_DOT As String = "." + CONFIGURATION_FILE_EXTENSION
    Public Const SOLUTION_FILE_EXTENSION As String = "Cydalio"
    Public Const SOLUTION_FILE_EXTENSION_DOT As String = "." + SOLUTION_FILE_EXTENSION

    Public Const EXCEL_2003_FILE_EXTENSION_DOT As String = ".xls"
    Public Const EXCEL_2007_FILE_EXTENSION_DOT As String = ".xlsx"

    Public Shared ReadOnly Property APPLICATION_ROOT_FOLDER() As String
        Get
            ' The separator is a hard-coded backslash; for example, a Documents folder of C:\Docs
            ' gives C:\Docs\ followed by APPLICATION_NAME.
            Return Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\" + Files.APPLICATION_NAME
        End Get
    End Property

    Public Shared ReadOnly Property APPLICATION_EXCEL_FOLDER() As String
        Get
            ' This reads APPLICATION_ROOT_FOLDER on every call, so a change to the user's Personal
            ' folder shows up in every derived path.
            Return Files.APPLICATION_ROOT_FOLDER + "\Excel"
        End Get
    End Property

    Public Shared ReadOnly Property APPLICATION_REPORTING_SERVICES_FOLDER() As String
        Get
            Return Files.APPLICATION_ROOT_FOLDER + "\ReportingServices"
        End Get
    End Property

    Public Shared ReadOnly Property APPLICATION_COMMENTS_FOLDER() As String
        Get
            Return Files.APPLICATION_ROOT_FOLDER + "\Comments"
        End Get
    End Property

    Public Shared ReadOnly Property APPLICATION_EXTERNAL_CALL_FOLDER() As String
        Get
            Return Files.APPLICATION_ROOT_FOLDER + "\ExternalCall"
        End Get
    End Property

    Public Shared ReadOnly Property APPLICATION_REPOSITORY_FOLDER() As String
        Get
            Return Files.APPLICATION_ROOT_FOLDER + "\Repository"
        End Get
    End Property

End Class
End Namespace
