' PowerSQLEditor: members its own code uses and no file of the first commit holds.

Imports Cydalio.Common.Constants

Partial Public Class PowerSQLEditor

    ' Fields its InitializeComponent creates and no file declares.
    Friend WithEvents CPHeaderEditor As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHeaderResults As Cydalio.Win.Controls.CPHeader


    ' The editor shows the program's icon (called by the constructors).
    Public Sub InitialiseControls()
        Try
            Dim MyStream As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PowerPanels24.ico")
            If MyStream IsNot Nothing Then Me.Icon = New System.Drawing.Icon(MyStream)
        Catch ex As Exception
        End Try
    End Sub

    ' The ribbon follows the editor: undo/redo as the text allows, paste while the clipboard holds text, run while there is SQL.
    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
        Dim MyTextArea As ICSharpCode.TextEditor.TextArea = Me.MdxEditor.ActiveTextAreaControl.TextArea
        RBUndo.Enabled = MyTextArea.CanUndo
        RBRedo.Enabled = MyTextArea.CanRedo
        RBPaste.Enabled = Clipboard.ContainsText()
        MenuExecute.Enabled = Me.MdxEditor.Text.Length > 0
    End Sub

    ' The database menu starts empty for each data source.
    Private Sub ClearDatabaseMenu()
        Me.RSBSelectedDB.Items.Clear()
        Me.RSBSelectedDB.Tag = Nothing
    End Sub

    ' A database object dropped from the object explorer (the kind OnMdxEditorDragOver accepted) goes into the SQL by name.
    Private Sub OnMdxEditorDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If String.IsNullOrEmpty(mvarDragItem) Then Exit Sub
        Dim MyObject As Object = e.Data.GetData(mvarDragItem)
        If MyObject Is Nothing Then Exit Sub
        Me.MdxEditor.ActiveTextAreaControl.TextArea.InsertString(CStr(MyObject.Name))
    End Sub

    ' A saved query takes the SQL of the table it was tested with.
    Private Sub UpdateBase(ByVal MySqlTable As Cydalio.Win.OLAP.SQLTable, ByVal MySqlQuery As Cydalio.Solutions.SqlQuery, ByVal MySave As Boolean)
        MySqlQuery.OrginalSql = MySqlTable.CommandText
    End Sub

End Class
