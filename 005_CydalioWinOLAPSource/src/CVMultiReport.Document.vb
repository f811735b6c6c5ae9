''' <summary>
''' The members each kind of document (DockMultiReport in the program) supplies for the
''' commands of the main window, and the interface members CVMultiReport leaves to it.
''' </summary>
Partial Public MustInherit Class CVMultiReport
    ''' <summary>
    ''' Each MustOverride member with an Implements clause answers for the interface it names. A
    ''' call made through ILocalization, IColorSchema, ILicense, IImageList or IBaseDocument
    ''' therefore reaches the subclass's override; this class supplies no body.
    ''' </summary>
    Public MustOverride Property Languages() As Cydalio.Common.Constants.LanguageEnum Implements Cydalio.Common.ILocalization.Languages
    Public MustOverride Sub ResetLanguage() Implements Cydalio.Common.ILocalization.ResetLanguage
    Public MustOverride Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
    Public MustOverride ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum Implements Cydalio.Common.ILicense.License
    Public MustOverride ReadOnly Property ImageList16() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList16
    Public MustOverride ReadOnly Property ImageList24() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList24
    Public MustOverride ReadOnly Property ImageList32() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList32
    ''' <summary>
    ''' Content below reads this property up to three times per call and relies on getting the same
    ''' sheet each time.
    ''' </summary>
    Public MustOverride ReadOnly Property CurrentSheet() As CVReportSheet Implements IBaseDocument.CurrentSheet
    Public MustOverride ReadOnly Property SolutionPivotStyle() As Cydalio.Solutions.SolutionPivotStyle
    Public MustOverride ReadOnly Property PivotGraphSettings() As Cydalio.Common.Graph.PivotGraphSettings
    ''' <summary>
    ''' As the class's Default property, it lets a caller write MyDocument(MyGraphType) to get the
    ''' setting for one graph type rather than the whole PivotGraphSettings.
    ''' </summary>
    Default Public MustOverride ReadOnly Property PivotGraphSetting(ByVal MyGraphType As Cydalio.Solutions.CurrentMemberGraphType) As Cydalio.Common.Graph.PivotGraphSetting
    Public MustOverride Property AllowCascading As Boolean Implements IBaseDocument.AllowCascading
    Public MustOverride Function GetReportSheetTypes() As Cydalio.Solutions.ReportSheetTypes
    Public MustOverride Function AddSheet(ByVal MyReportSheet As Cydalio.Solutions.ReportSheetType, Optional ByVal MyShow As Boolean = False) As CVReportSheet
    Public MustOverride Sub DuplicateSheet() Implements IBaseDocument.DuplicateSheet
    ''' <summary>
    ''' ByRef lets the override replace the caller's sheet variable, not just read it.
    ''' </summary>
    Public MustOverride Function DeleteSheet(ByRef MyCurrentSheet As CVReportSheet) As Boolean
    Public MustOverride Function DeleteActiveSheet() As Boolean
    Public MustOverride Function DeleteNonActiveSheets() As Boolean
    Public MustOverride Sub Execute()
    Public MustOverride Sub ExecuteParameters()
    Public MustOverride Sub RefreshAll()
    Public MustOverride Sub NewSnapShot(Optional ByVal IsPage As Boolean = True)
    Public MustOverride Sub NewWindow() Implements IBaseDocument.NewWindow
    ''' <summary>
    ''' Both Save overloads implement IBaseDocument.Save. The one taking a SolutionFile gets it
    ''' ByRef, so the override may hand a different file back to the caller.
    ''' </summary>
    Public MustOverride Sub Save() Implements IBaseDocument.Save
    Public MustOverride Sub Save(ByRef MySource As Cydalio.Solutions.SolutionFile) Implements IBaseDocument.Save
    Public MustOverride Sub CloseDocument()
    Public MustOverride Sub Print()
    Public MustOverride Sub PrintDocument()
    Public MustOverride Sub PrintPreview()
    ''' <summary>
    ''' Both parameters are optional, so a bare ExportToExcel() call runs with MySelectedPanel False
    ''' and MyShowDialog True.
    ''' </summary>
    Public MustOverride Sub ExportToExcel(Optional ByVal MySelectedPanel As Boolean = False, Optional ByVal MyShowDialog As Boolean = True)
    Public MustOverride Sub ExportToReportingServices(Optional ByVal MySelectedPanel As Boolean = False)
    Public MustOverride Function GetExcelMailFile() As String
    Public MustOverride Function GetNativeMailFile() As String
    Public MustOverride Sub ClearPanelWithThisReportServer(ByVal MyServer As Cydalio.ReportingServices.ObjectModel.ReportServer)
    Public MustOverride Function IsDocumentWithThisDataSourceOpened(ByVal MyCheckDataSource As Cydalio.Solutions.DataSource) As Boolean

    ''' <summary>
    ''' What the document shows now: the control (pivot table, SQL table, graph...) in the current
    ''' panel of its current sheet, or Nothing while that panel is empty.
    ''' </summary>
    Public ReadOnly Property Content() As Object Implements IBaseDocument.Content
        Get
            ' OrElse stops at the first Nothing, so CurrentPanel is never read on a missing sheet
            ' and a missing sheet or panel returns Nothing instead of throwing.
            If Me.CurrentSheet Is Nothing OrElse Me.CurrentSheet.CurrentPanel Is Nothing Then Return Nothing
            ' A panel with no child controls yields Nothing here rather than an index error from
            ' Controls(0).
            If Me.CurrentSheet.CurrentPanel.Controls.Count = 0 Then Return Nothing
            ' Only the first child control counts; when a panel holds several, the others never
            ' appear as Content.
            Return Me.CurrentSheet.CurrentPanel.Controls(0)
        End Get
    End Property
End Class
