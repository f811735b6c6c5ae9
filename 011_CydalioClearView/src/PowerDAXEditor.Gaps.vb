Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data

' PowerDAXEditor: members its own code uses and no file of the first commit holds.

Partial Public Class PowerDAXEditor

    ' Fields its InitializeComponent creates and no file declares.
    Friend WithEvents CPHeader2 As Cydalio.Win.Controls.CPHeader


    ' The results table: 008's AdomdDAXTable on the editor's data source and DAX, with the editor's colour schema and styles,
    ' shown in the Data tab's table panel (its events reach OnDAXTableEvents from that named smart panel).
    Overloads ReadOnly Property DAXTable() As DAXTable Implements Cydalio.Win.OLAP.IDAXTableEvents.DAXTable
        Get
            If mvarDAXTable Is Nothing AndAlso Me.DataSource IsNot Nothing Then
                mvarDAXTable = AdomdDAXTable.CreateInstance(Me.DataSource, Me.MdxEditor.Text)
                If mvarDAXTable IsNot Nothing Then
                    mvarDAXTable.Dock = DockStyle.Fill
                    Me.SPTable.Controls.Add(mvarDAXTable)
                    mvarDAXTable.ColorSchema = Me.ColorSchema
                    If mvarPivotStyles IsNot Nothing AndAlso mvarPivotStyles.Count > 0 Then
                        mvarDAXTable.PivotStyles.Clear()
                        For Each MyStyle As PivotStyle In mvarPivotStyles
                            mvarDAXTable.PivotStyles.Add(MyStyle.Clone())
                        Next
                    End If
                End If
            End If
            Return mvarDAXTable
        End Get
    End Property

    ' The DAX function list (006's DAXFunctionSource), made and filled on first read.
    Public ReadOnly Property DAXFunctionSource() As Cydalio.Win.OLAP.DAXFunctionSource
        Get
            If Me.mvarPivotFunctionSource Is Nothing Then
                Me.mvarPivotFunctionSource = Cydalio.Win.OLAP.DAXFunctionSource.CreateInstance(Me.ImageList16, Me.ShowToolTips)
                Me.mvarPivotFunctionSource.ColorSchema = Me.ColorSchema
                Me.mvarPivotFunctionSource.InitialiseControlState()
            End If
            Return Me.mvarPivotFunctionSource
        End Get
    End Property

    ' The function list fills the functions tab (called by the constructors). It takes the window's images, so it is
    ' placed once the caller is known (the data source constructor calls this before setting it; DAXOnLoad places it then).
    Private Sub LoadScripts()
        If mvarCaller Is Nothing OrElse Me.PageFunctions.Controls.Contains(Me.DAXFunctionSource) Then Exit Sub
        Me.DAXFunctionSource.Dock = DockStyle.Fill
        Me.PageFunctions.Controls.Add(Me.DAXFunctionSource)
    End Sub

    ' The function list, status bar and ribbon follow the loaded editor (called by the constructors).
    Private Sub DAXOnLoad()
        Me.LoadScripts()
        Me.SetStatusBarMenus()
        Me.InitialiseRibbon()
    End Sub

    ' A function or cube object dropped on the editor goes into the DAX by name.
    Private Sub OnMdxEditorDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If String.IsNullOrEmpty(mvarDragItem) Then Exit Sub
        Dim MyObject As Object = e.Data.GetData(mvarDragItem)
        If MyObject Is Nothing Then Exit Sub
        Me.MdxEditor.ActiveTextAreaControl.TextArea.InsertString(CStr(MyObject.Name))
    End Sub

    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
        Me.SBPanelStatus.Text = MyText
        Me.SBProgressBar.Value = If(MySetProgressBar AndAlso MyText <> "", 50, 0)
        Me.CVStatusBar.Update()
    End Sub

    ' The status bar names the data source's server, database and cube.
    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        Me.SBPanelServer.Text = "(" & My.Resources.NoServer & ")"
        Me.SBPanelDatabase.Text = "(" & My.Resources.NoDatabase & ")"
        Me.SBPanelCube.Text = "(" & My.Resources.NoCube & ")"
        If Me.Cube IsNot Nothing Then
            Me.SBPanelServer.Text = Me.Cube.Server.Name
            Me.SBPanelDatabase.Text = Me.Cube.Database.Name
            Me.SBPanelCube.Text = Me.Cube.Name
        End If
    End Sub

    ' The ribbon follows the editor: cut/copy with a selection, undo/redo as the text allows, paste while the clipboard holds text.
    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
        Dim MyTextArea As ICSharpCode.TextEditor.TextArea = Me.MdxEditor.ActiveTextAreaControl.TextArea
        Dim MyHasSelection As Boolean = MyTextArea.SelectionManager.SelectedText.Length > 0
        RBCut.Enabled = MyHasSelection
        RBCopy.Enabled = MyHasSelection
        RBUndo.Enabled = MyTextArea.CanUndo
        RBRedo.Enabled = MyTextArea.CanRedo
        RBPaste.Enabled = Clipboard.ContainsText()
        MenuExecute.Enabled = Me.MdxEditor.Text.Length > 0
    End Sub

End Class
