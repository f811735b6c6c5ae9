' PowerMDXEditor: members its own code uses and no file of the first commit holds.

Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXEditor

    ' The status text SetPanelProgress shows while the table works: none.
    Private ReadOnly Property ProcessingLabel() As String
        Get
            Return String.Empty
        End Get
    End Property

    ' The cube objects, functions and templates dock on the left (called by the constructors).
    Private Sub ShowToolWindow(ByVal MyShow As Boolean)
        Me.CommandDockLeft.Visible = MyShow
    End Sub

    ' The editor opens on the table's MDX, with the status bar and ribbon set (called by the constructors).
    Private Sub InitializeMe()
        If mvarPivotData IsNot Nothing Then Me.MdxEditor.Text = mvarPivotData.CurrentMdx
        Me.SetStatusBarMenus()
        Me.InitialiseRibbon()
        If Me.Cube Is Nothing Then Exit Sub
        mvarDimensionsSource = PlaceCubeObjects(Me.PageDimensions, DimensionDisplayMode.Dimensions)
        mvarMeasureSource = PlaceCubeObjects(Me.PageMeasures, DimensionDisplayMode.Measures)
        mvarNamedSetSource = PlaceCubeObjects(Me.PageSets, DimensionDisplayMode.NamedSets)
    End Sub

    ' The Dimensions, Measures and Sets pages list the editor's cube, as the MDX designer's do: each browser is on its
    ' page before it is filled, so it finds the editor's licence.
    Private Function PlaceCubeObjects(ByVal MyPage As Cydalio.Win.Controls.CPTabPage, ByVal MyMode As DimensionDisplayMode) As DimOlapReport
        Dim MySource As New DimOlapReport(Me.Cube, MyMode, DimensionDisplayDepth.LevelsAndMembers, DimensionUsage.Default)
        MySource.Dock = DockStyle.Fill
        MySource.ImageList = Me.ImageList16
        MyPage.Controls.Add(MySource)
        MySource.InitialiseControlState()
        Return MySource
    End Function

    ' The results table: the one the editor was opened on, else one made on the data source (008's AdomdPivotTable), with the editor's colour schema and styles.
    Public Overridable ReadOnly Property PivotTable() As PivotTable Implements IPivotTableEvents.PivotTable
        Get
            If mvarPivotTable Is Nothing AndAlso mvarDataSource IsNot Nothing Then
                If mvarPivotData IsNot Nothing Then
                    mvarPivotTable = AdomdPivotTable.CreateInstance(mvarDataSource, mvarPivotData)
                Else
                    mvarPivotTable = AdomdPivotTable.CreateInstance(mvarDataSource, New Cydalio.OlapParser.ParserBuilder(mvarDataSource.Cube))
                End If
                If mvarPivotTable IsNot Nothing Then
                    mvarPivotTable.ColorSchema = Me.ColorSchema
                    If mvarPivotStyles IsNot Nothing AndAlso mvarPivotStyles.Count > 0 Then
                        mvarPivotTable.PivotStyles.Clear()
                        For Each MyStyle As PivotStyle In mvarPivotStyles
                            mvarPivotTable.PivotStyles.Add(MyStyle.Clone())
                        Next
                    End If
                End If
            End If
            Return mvarPivotTable
        End Get
    End Property

    ' The ribbon follows the editor: cut/copy with a selection, undo/redo as the text allows, paste while the clipboard holds text,
    ' find and replace while there is text and something to look for.
    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
        Dim MyTextArea As ICSharpCode.TextEditor.TextArea = Me.MdxEditor.ActiveTextAreaControl.TextArea
        Dim MyHasSelection As Boolean = MyTextArea.SelectionManager.SelectedText.Length > 0
        RBCut.Enabled = MyHasSelection
        RBCopy.Enabled = MyHasSelection
        RBUndo.Enabled = MyTextArea.CanUndo
        RBRedo.Enabled = MyTextArea.CanRedo
        RBPaste.Enabled = Clipboard.ContainsText()
        RBFind.Enabled = Me.MdxEditor.Text.Length > 0 AndAlso Not String.IsNullOrEmpty(mvarFindString)
        RBReplace.Enabled = Me.MdxEditor.Text.Length > 0 AndAlso Not String.IsNullOrEmpty(mvarReplaceString)
        RBReplaceAll.Enabled = RBReplace.Enabled
    End Sub

    ' Execute runs the typed MDX in the results table, which joins its panel the first time (the first commit's handler,
    ' PowerMDXEditor.9, left out, runs a reader of another design).
    Private Sub MenuExecute_Click(ByVal MySender As Object, ByVal e As EventArgs) Handles MenuExecute.Click
        If String.IsNullOrEmpty(Trim(Me.MdxEditor.Text)) Then Exit Sub
        If mvarPivotTable Is Nothing Then mvarPivotData = New PivotData(Me.Cube, Me.MdxEditor.Text, False)
        If Me.PivotTable Is Nothing Then Exit Sub
        If Me.PivotTable.Parent Is Nothing Then
            Me.PivotTable.Dock = DockStyle.Fill
            Me.SPTable.Controls.Add(Me.PivotTable)
        End If
        Me.PivotTable.ExecuteQuery(Me.MdxEditor.Text)
    End Sub

End Class
