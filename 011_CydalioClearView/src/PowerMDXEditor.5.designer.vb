Partial Public Class PowerMDXEditor
  Inherits C1.Win.C1Ribbon.C1RibbonForm

  '''<summary>
  '''Quelle d for Measures.
  '''</summary>
  Private WithEvents mvarMeasureSource As DimOlapReport

  '''<summary>
  '''Quelle d für NamedSets.
  '''</summary>
  Private WithEvents mvarNamedSetSource As DimOlapReport

  '''<summary>
  ''' Gets of sets the PivotTable.
  '''</summary>
  Private WithEvents mvarPivotTable As Cydalio.Win.OLAP.PivotTable

  Friend Shared Sub SetClientSize(b As Object, c As Size)
    DirectCast(b, Form).ClientSize = c
  End Sub

  Friend Shared Sub SetStartPosition(b As Object, c As FormStartPosition)
    DirectCast(b, Form).StartPosition = c
  End Sub

  Friend Shared Sub SetFormText(b As Object, c As Object)
    DirectCast(b, Form).Text = DirectCast(c, String)
  End Sub

  Friend Shared Sub SetVisualStyleHolder(b As Object, c As C1.Win.C1Ribbon.VisualStyle)
    DirectCast(b, C1.Win.C1Ribbon.C1RibbonForm).VisualStyleHolder = c
  End Sub

  Friend Shared Sub EndInit(b As Object)
    DirectCast(b, System.ComponentModel.ISupportInitialize).EndInit()
  End Sub

  Friend Shared Sub ResumeControlLayout(b As Object, c As Boolean)
    DirectCast(b, Control).ResumeLayout(c)
  End Sub

  Friend Shared Sub PerformControlLayout(b As Object)
    DirectCast(b, Control).PerformLayout()
  End Sub

  Friend Shared Sub RemoveButtonClick(b As Object, c As Object)
    RemoveHandler DirectCast(b, C1.Win.C1Ribbon.RibbonButton).Click, DirectCast(c, EventHandler)
  End Sub

  Friend Shared Sub AddButtonClick(b As Object, c As Object)
    AddHandler DirectCast(b, C1.Win.C1Ribbon.RibbonButton).Click, DirectCast(c, EventHandler)
  End Sub

  Friend Shared Sub RemoveComboBoxSelectedIndexChanged(b As Object, c As Object)
    RemoveHandler DirectCast(b, C1.Win.C1Ribbon.RibbonComboBox).SelectedIndexChanged, DirectCast(c, EventHandler)
  End Sub

  Friend Shared Sub AddComboBoxSelectedIndexChanged(b As Object, c As Object)
    AddHandler DirectCast(b, C1.Win.C1Ribbon.RibbonComboBox).SelectedIndexChanged, DirectCast(c, EventHandler)
  End Sub

  Friend Shared Sub RemoveTextBoxTextChanged(b As Object, c As Object)
    RemoveHandler DirectCast(b, C1.Win.C1Ribbon.RibbonTextBox).TextChanged, DirectCast(c, EventHandler)
  End Sub

  Friend Shared Sub AddTextBoxTextChanged(b As Object, c As Object)
    AddHandler DirectCast(b, C1.Win.C1Ribbon.RibbonTextBox).TextChanged, DirectCast(c, EventHandler)
  End Sub

  Friend Shared Sub RemoveCheckBoxCheckedChanged(b As Object, c As Object)
    RemoveHandler DirectCast(b, C1.Win.C1Ribbon.RibbonCheckBox).CheckedChanged, DirectCast(c, EventHandler)
  End Sub

  Friend Shared Sub AddCheckBoxCheckedChanged(b As Object, c As Object)
    AddHandler DirectCast(b, C1.Win.C1Ribbon.RibbonCheckBox).CheckedChanged, DirectCast(c, EventHandler)
  End Sub

  Friend Shared Sub RemoveNumericBoxValueChanged(b As Object, c As Object)
    RemoveHandler DirectCast(b, C1.Win.C1Ribbon.RibbonNumericBox).ValueChanged, DirectCast(c, EventHandler)
  End Sub

  Friend Shared Sub AddNumericBoxValueChanged(b As Object, c As Object)
    AddHandler DirectCast(b, C1.Win.C1Ribbon.RibbonNumericBox).ValueChanged, DirectCast(c, EventHandler)
  End Sub

  Friend Shared Sub RemoveSourcePropertyChanged(b As Object, c As Object)
    RemoveHandler DirectCast(b, Cydalio.Win.OLAP.CubeObjectsSource).PropertyChanged, DirectCast(c, Cydalio.Win.OLAP.CubeObjectsSource.PropertyChangeHandler)
  End Sub

  Friend Shared Sub AddSourcePropertyChanged(b As Object, c As Object)
    AddHandler DirectCast(b, Cydalio.Win.OLAP.CubeObjectsSource).PropertyChanged, DirectCast(c, Cydalio.Win.OLAP.CubeObjectsSource.PropertyChangeHandler)
  End Sub

  Friend Shared Function CombineDelegates(b As Object, c As Object) As Object
    Return [Delegate].Combine(DirectCast(b, [Delegate]), DirectCast(c, [Delegate]))
  End Function

  Friend Shared Function RemoveDelegate(b As Object, c As Object) As Object
    Return [Delegate].Remove(DirectCast(b, [Delegate]), DirectCast(c, [Delegate]))
  End Function

  Friend Shared Sub AddFormClosing(b As Object, c As Object)
    AddHandler DirectCast(b, Form).Closing, DirectCast(c, System.ComponentModel.CancelEventHandler)
  End Sub

  Friend Shared Sub AddKeyDownHandler(b As Object, c As Object)
    AddHandler DirectCast(b, Control).KeyDown, DirectCast(c, KeyEventHandler)
  End Sub

  Friend Shared Sub CallInitializeComponent(b As Object)
    DirectCast(b, PowerMDXEditor).InitializeComponent()
  End Sub

  Friend Shared Sub SetKeyPreview(b As Object, c As Boolean)
    DirectCast(b, Form).KeyPreview = c
  End Sub

  Friend Shared Function GetColorSchema(b As Object) As Cydalio.Common.Constants.ColorSchemaEnum
    Return DirectCast(b, Cydalio.Common.IColorSchema).ColorSchema
  End Function

  Friend Shared Function GetFormSkin(MyValue As Cydalio.Common.Constants.ColorSchemaEnum) As C1.Win.C1Ribbon.VisualStyle
    Return PPCommonRoutines.FormSkin(MyValue)
  End Function

  Friend Shared Sub SetVisualStyle(b As Object, c As C1.Win.C1Ribbon.VisualStyle)
    DirectCast(b, C1.Win.C1Ribbon.C1RibbonForm).VisualStyle = c
  End Sub

  Friend Shared Function GetQueryDataSource(b As Object) As Object
    Return DirectCast(b, Cydalio.Win.OLAP.PivotTable).QueryDataSource
  End Function

  Friend Shared Function GetPivotTablePivotData(b As Object) As Object
    Return DirectCast(b, Cydalio.Win.OLAP.PivotTable).PivotData
  End Function

  Friend Shared Function ClonePivotData(b As Object) As Object
    Return DirectCast(b, Cydalio.Olap.Data.PivotData).Clone()
  End Function

  Friend Shared Function GetPivotTableParserBuilder(b As Object) As Object
    Return DirectCast(b, Cydalio.Win.OLAP.PivotTable).ParserBuilder
  End Function

  Friend Shared Function CloneParserBuilder(b As Object, c As Boolean) As Object
    Return DirectCast(b, Cydalio.OlapParser.ParserBuilder).Clone(c)
  End Function

  Friend Shared Function GetPivotStyles(b As Object) As Object
    Return DirectCast(b, Cydalio.Win.OLAP.PivotTable).PivotStyles
  End Function

  Friend Shared Function ClonePivotStyles(b As Object) As Object
    Return DirectCast(b, Cydalio.Olap.Data.PivotStyles).Clone()
  End Function

  Friend Shared Function GetActiveTextAreaControl(b As Object) As Object
    Return DirectCast(b, ICSharpCode.TextEditor.TextEditorControl).ActiveTextAreaControl
  End Function

  Friend Shared Function GetTextArea(b As Object) As Object
    Return DirectCast(b, ICSharpCode.TextEditor.TextAreaControl).TextArea
  End Function

  Friend Shared Sub AddDragOver(b As Object, c As Object)
    AddHandler DirectCast(b, Control).DragOver, DirectCast(c, DragEventHandler)
  End Sub

  Friend Shared Sub AddDragDrop(b As Object, c As Object)
    AddHandler DirectCast(b, Control).DragDrop, DirectCast(c, DragEventHandler)
  End Sub

  Friend Shared Sub AddMouseUp(b As Object, c As Object)
    AddHandler DirectCast(b, Control).MouseUp, DirectCast(c, MouseEventHandler)
  End Sub

  Friend Shared Sub AddMouseDown(b As Object, c As Object)
    AddHandler DirectCast(b, Control).MouseDown, DirectCast(c, MouseEventHandler)
  End Sub

  Friend Shared Sub AddKeyUp(b As Object, c As Object)
    AddHandler DirectCast(b, Control).KeyUp, DirectCast(c, KeyEventHandler)
  End Sub

  Friend Shared Sub AddControlKeyDown(b As Object, c As Object)
    AddHandler DirectCast(b, Control).KeyDown, DirectCast(c, KeyEventHandler)
  End Sub

  Friend Shared Sub AddHeaderClick(b As Object, c As Object)
    AddHandler DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).HeaderClick, DirectCast(c, Cydalio.Win.Controls.CPHeaderControl.SuperHeaderHandler)
  End Sub

  Friend Shared Sub AddBusyClick(b As Object, c As Object)
    AddHandler DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).BusyClick, DirectCast(c, Cydalio.Win.Controls.CPHeaderControl.SuperHeaderHandler)
  End Sub

  Friend Shared Sub AddErrorClick(b As Object, c As Object)
    AddHandler DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).ErrorClick, DirectCast(c, Cydalio.Win.Controls.CPHeaderControl.SuperHeaderHandler)
  End Sub

  Friend Shared Function GetCurrentMdx(b As Object) As Object
    Return DirectCast(b, Cydalio.Olap.Data.PivotData).CurrentMdx
  End Function

  Friend Shared Function IsEmptyText(b As Object) As Boolean
    Return String.IsNullOrEmpty(DirectCast(b, String))
  End Function

  Friend Shared Sub SetEditorText(b As Object, c As Object)
    DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).Text = DirectCast(c, String)
  End Sub

  Friend Shared Sub CallInitialiseRibbon(b As Object)
    DirectCast(b, PowerMDXEditor).InitialiseRibbon()
  End Sub

  Friend Shared Function GetDataSource(b As Object) As Object
    Return DirectCast(b, PowerMDXEditor).DataSource
  End Function

  Friend Shared Function GetDataSourceCube(b As Object) As Object
    Return DirectCast(b, Cydalio.Solutions.DataSource).Cube
  End Function

  Friend Shared Function GetDimensionsSource(b As Object) As Object
    Return DirectCast(b, PowerMDXEditor).mvarDimensionsSource
  End Function

  Friend Shared Function GetCube(b As Object) As Object
    Return DirectCast(b, PowerMDXEditor).Cube
  End Function

  Friend Shared Sub SetDimensionsSource(b As Object, c As Object)
    DirectCast(b, PowerMDXEditor).mvarDimensionsSource = DirectCast(c, DimOlapReport)
  End Sub

  Friend Shared Sub SetDisplayMode(b As Object, c As Cydalio.Win.OLAP.DimensionDisplayMode)
    DirectCast(b, Cydalio.Win.OLAP.CubeObjectsSource).DisplayMode = c
  End Sub

  Friend Shared Function GetImageList16(b As Object) As Object
    Return DirectCast(b, PowerMDXEditor).ImageList16
  End Function

  Friend Shared Sub SetTreeImageList(b As Object, c As Object)
    DirectCast(b, TreeView).ImageList = DirectCast(c, ImageList)
  End Sub

  Friend Shared Sub InitialiseSourceState(b As Object, c As Object)
    DirectCast(b, Cydalio.Win.OLAP.CubeObjectsSource).InitialiseControlState(DirectCast(c, Cydalio.Connectors.Olap.Cube))
  End Sub

  Friend Shared Sub PrepareSourceContextMenu(b As Object)
    DirectCast(b, Cydalio.Win.OLAP.CubeObjectsSource).PrepareContextMenu()
  End Sub

  Friend Shared Function GetMeasureSource(b As Object) As Object
    Return DirectCast(b, PowerMDXEditor).mvarMeasureSource
  End Function

  Friend Shared Sub SetMeasureSource(b As Object, c As Object)
    DirectCast(b, PowerMDXEditor).mvarMeasureSource = DirectCast(c, DimOlapReport)
  End Sub

  Friend Shared Function GetNamedSetSource(b As Object) As Object
    Return DirectCast(b, PowerMDXEditor).mvarNamedSetSource
  End Function

  Friend Shared Sub SetNamedSetSource(b As Object, c As Object)
    DirectCast(b, PowerMDXEditor).mvarNamedSetSource = DirectCast(c, DimOlapReport)
  End Sub

  Friend Shared Function GetShowToolTips(b As Object) As Boolean
    Return DirectCast(b, PowerMDXEditor).ShowToolTips
  End Function

  Friend Shared Function GetCaller(b As Object) As Object
    Return DirectCast(b, PowerMDXEditor).Caller
  End Function

  Friend Shared Function GetPivotQueryFunctionClient(b As Object) As Object
    Return DirectCast(b, IFunctionClient).PivotQueryFunctionClient
  End Function

  Friend Shared Function CreatePivotFunctionSource(b As Object, c As Boolean, d As Object) As Object
    Return Cydalio.Win.OLAP.PivotFunctionSource.CreateInstance(DirectCast(b, ImageList), c, DirectCast(d, Cydalio.Connectors.Olap.PivotQueryFunctionClient))
  End Function

  Friend Shared Sub InitialiseFunctionSourceState(b As Object)
    DirectCast(b, Cydalio.Win.OLAP.PivotFunctionSource).InitialiseControlState()
  End Sub

  Friend Shared Function GetPivotTable(b As Object) As Object
    Return DirectCast(b, PowerMDXEditor).mvarPivotTable
  End Function

  Friend Shared Function GetPivotData(b As Object) As Object
    Return DirectCast(b, PowerMDXEditor).PivotData
  End Function

  Friend Shared Function GetParserBuilder(b As Object) As Object
    Return DirectCast(b, PowerMDXEditor).ParserBuilder
  End Function


  Friend Shared Sub SetPivotTable(b As Object, c As Object)
    DirectCast(b, PowerMDXEditor).mvarPivotTable = DirectCast(c, Cydalio.Win.OLAP.PivotTable)
  End Sub


  Friend Shared Function GetEditorColorSchema(b As Object) As Cydalio.Common.Constants.ColorSchemaEnum
    Return DirectCast(b, PowerMDXEditor).ColorSchema
  End Function

  Friend Shared Sub SetPivotTableColorSchema(b As Object, c As Cydalio.Common.Constants.ColorSchemaEnum)
    DirectCast(b, Cydalio.Win.OLAP.PivotTable).ColorSchema = c
  End Sub

  Friend Shared Sub SetPivotTableShowToolTips(b As Object, c As Boolean)
    DirectCast(b, Cydalio.Win.OLAP.PivotTable).ShowToolTips = c
  End Sub

  Friend Shared Function GetLanguages(b As Object) As Cydalio.Common.Constants.LanguageEnum
    Return DirectCast(b, Cydalio.Common.ILocalization).Languages
  End Function

  Friend Shared Sub SetPivotTableLanguages(b As Object, c As Cydalio.Common.Constants.LanguageEnum)
    DirectCast(b, Cydalio.Win.OLAP.PivotTable).Languages = c
  End Sub

  Friend Shared Function GetSolutionPivotStyle(b As Object) As Object
    Return DirectCast(b, ISolutionClientObjects).SolutionPivotStyle
  End Function

  Friend Shared Sub SetSelectedStyle(b As Object, c As Object)
    DirectCast(b, Cydalio.Win.OLAP.PivotTable).SetSelectedStyle(DirectCast(c, Cydalio.Solutions.SolutionPivotStyle))
  End Sub

  Friend Shared Function GetPivotStyleCount(b As Object) As Integer
    Return DirectCast(b, List(Of Cydalio.Olap.Data.PivotStyle)).Count
  End Function

  Friend Shared Sub ClearPivotStyles(b As Object)
    DirectCast(b, List(Of Cydalio.Olap.Data.PivotStyle)).Clear()
  End Sub

  Friend Shared Function ClonePivotStyle(b As Object) As Object
    Return DirectCast(b, Cydalio.Olap.Data.PivotStyle).Clone()
  End Function

  Friend Shared Function AddPivotStyle(b As Object, c As Object) As Integer
    Return DirectCast(b, Cydalio.Olap.Data.PivotStyles).Add(DirectCast(c, Cydalio.Olap.Data.PivotStyle))
  End Function

  Friend Shared Function GetEditorText(b As Object) As Object
    Return DirectCast(b, ICSharpCode.TextEditor.TextEditorControlBase).Text
  End Function

  Friend Shared Function TrimText(b As Object) As Object
    Return DirectCast(b, String).Trim()
  End Function

  Friend Shared Function ShowMessage(b As Object, c As Object, d As MessageBoxButtons, e As MessageBoxIcon) As DialogResult
    Return MessageBox.Show(DirectCast(b, String), DirectCast(c, String), d, e)
  End Function

  Friend Shared Function GetPivotAxes(b As Object) As Object
    Return DirectCast(b, Cydalio.Olap.Data.PivotData).PivotAxes
  End Function

  Friend Shared Function GetPivotAxisCount(b As Object) As Integer
    Return DirectCast(b, List(Of Cydalio.Olap.Data.PivotAxis)).Count
  End Function

  Friend Shared Function GetSelectClause(b As Object) As Object
    Return DirectCast(b, Cydalio.Olap.Data.PivotData).SelectClause
  End Function

  Friend Shared Function GetFromClause(b As Object) As Object
    Return DirectCast(b, Cydalio.Olap.Data.PivotData).FromClause
  End Function

  Friend Shared Function GetDataSourceClient(b As Object) As Object
    Return DirectCast(b, Cydalio.Solutions.DataSource).DataSourceClient
  End Function

  Friend Shared Function GetClientSolution(b As Object) As Object
    Return DirectCast(b, Cydalio.Solutions.DataSourceClient).Solution
  End Function

  Friend Shared Function GetSolutionFileSolution(b As Object) As Object
    Return DirectCast(b, Cydalio.Solutions.SolutionFile).Solution
  End Function

  Friend Shared Function GetReportPanelTypes(b As Object) As Object
    Return DirectCast(b, Cydalio.Solutions.ReportGroupType).ReportPanelTypes
  End Function

  Friend Shared Function GetReportGroupTypes(b As Object) As Object
    Return DirectCast(b, Cydalio.Solutions.ReportSheetType).ReportGroupTypes
  End Function

  Friend Shared Sub ReCreateDocument(b As Object, c As Object, d As Object, e As Object, f As Boolean)
    DirectCast(b, Cydalio.Solutions.SolutionFile).ReCreateDocument(DirectCast(c, Cydalio.Solutions.ReportSheetTypes), DirectCast(d, Cydalio.Solutions.LinkedParameters), DirectCast(e, String), f)
  End Sub

  Friend Shared Function GetReportSheets(b As Object) As Object
    Return DirectCast(b, Cydalio.Solutions.SolutionFile).ReportSheets
  End Function

  Friend Shared Function GetReportSheetCount(b As Object) As Integer
    Return DirectCast(b, List(Of Cydalio.Solutions.ReportSheet)).Count
  End Function

  Friend Shared Function GetReportGroups(b As Object) As Object
    Return DirectCast(b, Cydalio.Solutions.ReportSheet).ReportGroups
  End Function

  Friend Shared Function GetReportGroupCount(b As Object) As Integer
    Return DirectCast(b, List(Of Cydalio.Solutions.ReportGroup)).Count
  End Function

  Friend Shared Function GetReportPanels(b As Object) As Object
    Return DirectCast(b, Cydalio.Solutions.ReportGroup).ReportPanels
  End Function
End Class
