Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ActualandTrendRank() As String
            Get
                Return CType(ResourceManager.GetString("ActualandTrendRank", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ActualandTrendValues() As String
            Get
                Return CType(ResourceManager.GetString("ActualandTrendValues", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Pinned() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pinned", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PivotGraphPareto() As String
            Get
                Return CType(ResourceManager.GetString("PivotGraphPareto", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PivotGraphStyle_Black() As String
            Get
                Return CType(ResourceManager.GetString("PivotGraphStyle_Black", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PivotGraphStyle_Blue() As String
            Get
                Return CType(ResourceManager.GetString("PivotGraphStyle_Blue", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PivotGraphStyle_Silver() As String
            Get
                Return CType(ResourceManager.GetString("PivotGraphStyle_Silver", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PivotTableStyle_Black() As String
            Get
                Return CType(ResourceManager.GetString("PivotTableStyle_Black", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PivotTableStyle_Blue() As String
            Get
                Return CType(ResourceManager.GetString("PivotTableStyle_Blue", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PivotTableStyle_Silver() As String
            Get
                Return CType(ResourceManager.GetString("PivotTableStyle_Silver", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PivtoGraphDefaultSettings() As String
            Get
                Return CType(ResourceManager.GetString("PivtoGraphDefaultSettings", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_ColumnAxis() As String
            Get
                Return CType(ResourceManager.GetString("Style_ColumnAxis", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_ColumnAxisTotal() As String
            Get
                Return CType(ResourceManager.GetString("Style_ColumnAxisTotal", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_ColumnDataCellsTotal() As String
            Get
                Return CType(ResourceManager.GetString("Style_ColumnDataCellsTotal", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_DataCells() As String
            Get
                Return CType(ResourceManager.GetString("Style_DataCells", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_FixedColumnSum() As String
            Get
                Return CType(ResourceManager.GetString("Style_FixedColumnSum", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_FixedRowSum() As String
            Get
                Return CType(ResourceManager.GetString("Style_FixedRowSum", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_RowAxis() As String
            Get
                Return CType(ResourceManager.GetString("Style_RowAxis", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_RowAxisTotal() As String
            Get
                Return CType(ResourceManager.GetString("Style_RowAxisTotal", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_RowDataCellsTotal() As String
            Get
                Return CType(ResourceManager.GetString("Style_RowDataCellsTotal", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_SegmentationA() As String
            Get
                Return CType(ResourceManager.GetString("Style_SegmentationA", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_SegmentationB() As String
            Get
                Return CType(ResourceManager.GetString("Style_SegmentationB", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Style_SegmentationC() As String
            Get
                Return CType(ResourceManager.GetString("Style_SegmentationC", resourceCulture),String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Unpinned() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Unpinned", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        ' The names the forms read that no entry above holds: the strings have no text yet
        ' (Nothing), the pictures are the blank placeholder.
        Friend ReadOnly Property AllMeasures() As String
            Get
                Return CType(ResourceManager.GetString("AllMeasures", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property AutoResizeColumns() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoResizeColumns", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property AutoResizeColumnsToolTip() As String
            Get
                Return CType(ResourceManager.GetString("AutoResizeColumnsToolTip", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property AutoResizeRows() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoResizeRows", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property AutoResizeRowsToolTip() As String
            Get
                Return CType(ResourceManager.GetString("AutoResizeRowsToolTip", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Average() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Average", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Axis() As String
            Get
                Return CType(ResourceManager.GetString("Axis", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property BorderColor() As String
            Get
                Return CType(ResourceManager.GetString("BorderColor", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property BorderColorToolTip() As String
            Get
                Return CType(ResourceManager.GetString("BorderColorToolTip", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property BorderDirection() As String
            Get
                Return CType(ResourceManager.GetString("BorderDirection", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property BorderDirectionBoth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderDirectionBoth", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BorderDirectionHorizontal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderDirectionHorizontal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BorderDirectionVertical() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderDirectionVertical", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BorderDotted() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderDotted", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BorderDouble() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderDouble", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BorderFillet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderFillet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BorderFlat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderFlat", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BorderGroove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderGroove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BorderInset() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderInset", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BorderNone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderNone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BorderRaised() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BorderRaised", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property CHOOSE() As String
            Get
                Return CType(ResourceManager.GetString("CHOOSE", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property CalculatedMeasures() As String
            Get
                Return CType(ResourceManager.GetString("CalculatedMeasures", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property CalculatedMembers() As String
            Get
                Return CType(ResourceManager.GetString("CalculatedMembers", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property CalculatedSet() As String
            Get
                Return CType(ResourceManager.GetString("CalculatedSet", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Calculations() As String
            Get
                Return CType(ResourceManager.GetString("Calculations", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption001() As String
            Get
                Return CType(ResourceManager.GetString("Caption001", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption002() As String
            Get
                Return CType(ResourceManager.GetString("Caption002", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption003() As String
            Get
                Return CType(ResourceManager.GetString("Caption003", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption004() As String
            Get
                Return CType(ResourceManager.GetString("Caption004", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption005() As String
            Get
                Return CType(ResourceManager.GetString("Caption005", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption006() As String
            Get
                Return CType(ResourceManager.GetString("Caption006", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption007() As String
            Get
                Return CType(ResourceManager.GetString("Caption007", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption008() As String
            Get
                Return CType(ResourceManager.GetString("Caption008", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption009() As String
            Get
                Return CType(ResourceManager.GetString("Caption009", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption010() As String
            Get
                Return CType(ResourceManager.GetString("Caption010", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption011() As String
            Get
                Return CType(ResourceManager.GetString("Caption011", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption012() As String
            Get
                Return CType(ResourceManager.GetString("Caption012", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption013() As String
            Get
                Return CType(ResourceManager.GetString("Caption013", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption014() As String
            Get
                Return CType(ResourceManager.GetString("Caption014", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption015() As String
            Get
                Return CType(ResourceManager.GetString("Caption015", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption016() As String
            Get
                Return CType(ResourceManager.GetString("Caption016", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption017() As String
            Get
                Return CType(ResourceManager.GetString("Caption017", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption018() As String
            Get
                Return CType(ResourceManager.GetString("Caption018", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption019() As String
            Get
                Return CType(ResourceManager.GetString("Caption019", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption020() As String
            Get
                Return CType(ResourceManager.GetString("Caption020", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption021() As String
            Get
                Return CType(ResourceManager.GetString("Caption021", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption022() As String
            Get
                Return CType(ResourceManager.GetString("Caption022", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption023() As String
            Get
                Return CType(ResourceManager.GetString("Caption023", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption024() As String
            Get
                Return CType(ResourceManager.GetString("Caption024", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption025() As String
            Get
                Return CType(ResourceManager.GetString("Caption025", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption026() As String
            Get
                Return CType(ResourceManager.GetString("Caption026", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption027() As String
            Get
                Return CType(ResourceManager.GetString("Caption027", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption028() As String
            Get
                Return CType(ResourceManager.GetString("Caption028", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption029() As String
            Get
                Return CType(ResourceManager.GetString("Caption029", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption030() As String
            Get
                Return CType(ResourceManager.GetString("Caption030", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption031() As String
            Get
                Return CType(ResourceManager.GetString("Caption031", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption032() As String
            Get
                Return CType(ResourceManager.GetString("Caption032", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption033() As String
            Get
                Return CType(ResourceManager.GetString("Caption033", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption034() As String
            Get
                Return CType(ResourceManager.GetString("Caption034", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption035() As String
            Get
                Return CType(ResourceManager.GetString("Caption035", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption036() As String
            Get
                Return CType(ResourceManager.GetString("Caption036", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption037() As String
            Get
                Return CType(ResourceManager.GetString("Caption037", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption038() As String
            Get
                Return CType(ResourceManager.GetString("Caption038", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption039() As String
            Get
                Return CType(ResourceManager.GetString("Caption039", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption040() As String
            Get
                Return CType(ResourceManager.GetString("Caption040", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption041() As String
            Get
                Return CType(ResourceManager.GetString("Caption041", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption042() As String
            Get
                Return CType(ResourceManager.GetString("Caption042", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption043() As String
            Get
                Return CType(ResourceManager.GetString("Caption043", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption044() As String
            Get
                Return CType(ResourceManager.GetString("Caption044", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption045() As String
            Get
                Return CType(ResourceManager.GetString("Caption045", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption046() As String
            Get
                Return CType(ResourceManager.GetString("Caption046", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption047() As String
            Get
                Return CType(ResourceManager.GetString("Caption047", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption048() As String
            Get
                Return CType(ResourceManager.GetString("Caption048", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption049() As String
            Get
                Return CType(ResourceManager.GetString("Caption049", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption050() As String
            Get
                Return CType(ResourceManager.GetString("Caption050", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption051() As String
            Get
                Return CType(ResourceManager.GetString("Caption051", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption052() As String
            Get
                Return CType(ResourceManager.GetString("Caption052", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption053() As String
            Get
                Return CType(ResourceManager.GetString("Caption053", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption054() As String
            Get
                Return CType(ResourceManager.GetString("Caption054", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption055() As String
            Get
                Return CType(ResourceManager.GetString("Caption055", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption056() As String
            Get
                Return CType(ResourceManager.GetString("Caption056", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption057() As String
            Get
                Return CType(ResourceManager.GetString("Caption057", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption058() As String
            Get
                Return CType(ResourceManager.GetString("Caption058", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption059() As String
            Get
                Return CType(ResourceManager.GetString("Caption059", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption060() As String
            Get
                Return CType(ResourceManager.GetString("Caption060", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption061() As String
            Get
                Return CType(ResourceManager.GetString("Caption061", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption062() As String
            Get
                Return CType(ResourceManager.GetString("Caption062", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption063() As String
            Get
                Return CType(ResourceManager.GetString("Caption063", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption064() As String
            Get
                Return CType(ResourceManager.GetString("Caption064", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption065() As String
            Get
                Return CType(ResourceManager.GetString("Caption065", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption066() As String
            Get
                Return CType(ResourceManager.GetString("Caption066", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption067() As String
            Get
                Return CType(ResourceManager.GetString("Caption067", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption068() As String
            Get
                Return CType(ResourceManager.GetString("Caption068", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption069() As String
            Get
                Return CType(ResourceManager.GetString("Caption069", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption070() As String
            Get
                Return CType(ResourceManager.GetString("Caption070", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption071() As String
            Get
                Return CType(ResourceManager.GetString("Caption071", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption072() As String
            Get
                Return CType(ResourceManager.GetString("Caption072", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption073() As String
            Get
                Return CType(ResourceManager.GetString("Caption073", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption074() As String
            Get
                Return CType(ResourceManager.GetString("Caption074", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption075() As String
            Get
                Return CType(ResourceManager.GetString("Caption075", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption076() As String
            Get
                Return CType(ResourceManager.GetString("Caption076", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption077() As String
            Get
                Return CType(ResourceManager.GetString("Caption077", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption078() As String
            Get
                Return CType(ResourceManager.GetString("Caption078", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption079() As String
            Get
                Return CType(ResourceManager.GetString("Caption079", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption080() As String
            Get
                Return CType(ResourceManager.GetString("Caption080", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption081() As String
            Get
                Return CType(ResourceManager.GetString("Caption081", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption082() As String
            Get
                Return CType(ResourceManager.GetString("Caption082", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption083() As String
            Get
                Return CType(ResourceManager.GetString("Caption083", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption084() As String
            Get
                Return CType(ResourceManager.GetString("Caption084", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption085() As String
            Get
                Return CType(ResourceManager.GetString("Caption085", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption086() As String
            Get
                Return CType(ResourceManager.GetString("Caption086", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption087() As String
            Get
                Return CType(ResourceManager.GetString("Caption087", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption088() As String
            Get
                Return CType(ResourceManager.GetString("Caption088", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption089() As String
            Get
                Return CType(ResourceManager.GetString("Caption089", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption090() As String
            Get
                Return CType(ResourceManager.GetString("Caption090", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption091() As String
            Get
                Return CType(ResourceManager.GetString("Caption091", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption092() As String
            Get
                Return CType(ResourceManager.GetString("Caption092", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption093() As String
            Get
                Return CType(ResourceManager.GetString("Caption093", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption094() As String
            Get
                Return CType(ResourceManager.GetString("Caption094", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption095() As String
            Get
                Return CType(ResourceManager.GetString("Caption095", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption096() As String
            Get
                Return CType(ResourceManager.GetString("Caption096", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption097() As String
            Get
                Return CType(ResourceManager.GetString("Caption097", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption098() As String
            Get
                Return CType(ResourceManager.GetString("Caption098", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption099() As String
            Get
                Return CType(ResourceManager.GetString("Caption099", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption100() As String
            Get
                Return CType(ResourceManager.GetString("Caption100", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption101() As String
            Get
                Return CType(ResourceManager.GetString("Caption101", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption102() As String
            Get
                Return CType(ResourceManager.GetString("Caption102", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption103() As String
            Get
                Return CType(ResourceManager.GetString("Caption103", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption104() As String
            Get
                Return CType(ResourceManager.GetString("Caption104", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption105() As String
            Get
                Return CType(ResourceManager.GetString("Caption105", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption106() As String
            Get
                Return CType(ResourceManager.GetString("Caption106", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption107() As String
            Get
                Return CType(ResourceManager.GetString("Caption107", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption108() As String
            Get
                Return CType(ResourceManager.GetString("Caption108", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption109() As String
            Get
                Return CType(ResourceManager.GetString("Caption109", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption110() As String
            Get
                Return CType(ResourceManager.GetString("Caption110", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption111() As String
            Get
                Return CType(ResourceManager.GetString("Caption111", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption112() As String
            Get
                Return CType(ResourceManager.GetString("Caption112", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption113() As String
            Get
                Return CType(ResourceManager.GetString("Caption113", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption114() As String
            Get
                Return CType(ResourceManager.GetString("Caption114", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption115() As String
            Get
                Return CType(ResourceManager.GetString("Caption115", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption116() As String
            Get
                Return CType(ResourceManager.GetString("Caption116", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption117() As String
            Get
                Return CType(ResourceManager.GetString("Caption117", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption118() As String
            Get
                Return CType(ResourceManager.GetString("Caption118", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption119() As String
            Get
                Return CType(ResourceManager.GetString("Caption119", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption120() As String
            Get
                Return CType(ResourceManager.GetString("Caption120", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption121() As String
            Get
                Return CType(ResourceManager.GetString("Caption121", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption122() As String
            Get
                Return CType(ResourceManager.GetString("Caption122", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption123() As String
            Get
                Return CType(ResourceManager.GetString("Caption123", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption124() As String
            Get
                Return CType(ResourceManager.GetString("Caption124", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption125() As String
            Get
                Return CType(ResourceManager.GetString("Caption125", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption126() As String
            Get
                Return CType(ResourceManager.GetString("Caption126", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption127() As String
            Get
                Return CType(ResourceManager.GetString("Caption127", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption128() As String
            Get
                Return CType(ResourceManager.GetString("Caption128", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption129() As String
            Get
                Return CType(ResourceManager.GetString("Caption129", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption130() As String
            Get
                Return CType(ResourceManager.GetString("Caption130", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption131() As String
            Get
                Return CType(ResourceManager.GetString("Caption131", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption132() As String
            Get
                Return CType(ResourceManager.GetString("Caption132", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption133() As String
            Get
                Return CType(ResourceManager.GetString("Caption133", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption134() As String
            Get
                Return CType(ResourceManager.GetString("Caption134", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption135() As String
            Get
                Return CType(ResourceManager.GetString("Caption135", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption136() As String
            Get
                Return CType(ResourceManager.GetString("Caption136", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption137() As String
            Get
                Return CType(ResourceManager.GetString("Caption137", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption138() As String
            Get
                Return CType(ResourceManager.GetString("Caption138", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption139() As String
            Get
                Return CType(ResourceManager.GetString("Caption139", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption140() As String
            Get
                Return CType(ResourceManager.GetString("Caption140", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption141() As String
            Get
                Return CType(ResourceManager.GetString("Caption141", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption142() As String
            Get
                Return CType(ResourceManager.GetString("Caption142", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption143() As String
            Get
                Return CType(ResourceManager.GetString("Caption143", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption144() As String
            Get
                Return CType(ResourceManager.GetString("Caption144", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Caption145() As String
            Get
                Return CType(ResourceManager.GetString("Caption145", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property CellsCaption() As String
            Get
                Return CType(ResourceManager.GetString("CellsCaption", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property ChangingFilterDisplayMode() As String
            Get
                Return CType(ResourceManager.GetString("ChangingFilterDisplayMode", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Clearing() As String
            Get
                Return CType(ResourceManager.GetString("Clearing", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property ClosePanel() As String
            Get
                Return CType(ResourceManager.GetString("ClosePanel", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property ColorPicker() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ColorPicker", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Column() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Column", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Columns() As Object
            Get
                Dim obj As Object = ResourceManager.GetObject("Columns", resourceCulture)
                Return CType(obj,Object)
            End Get
        End Property
        Friend ReadOnly Property ColumnsCaption() As String
            Get
                Return CType(ResourceManager.GetString("ColumnsCaption", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Contribution() As String
            Get
                Return CType(ResourceManager.GetString("Contribution", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property CopyPanel() As String
            Get
                Return CType(ResourceManager.GetString("CopyPanel", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property CopyPanelMembers() As String
            Get
                Return CType(ResourceManager.GetString("CopyPanelMembers", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property CreateInnerSet() As String
            Get
                Return CType(ResourceManager.GetString("CreateInnerSet", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property CubeCaption() As String
            Get
                Return CType(ResourceManager.GetString("CubeCaption", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property CurrentMemberGraph() As String
            Get
                Return CType(ResourceManager.GetString("CurrentMemberGraph", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property DatabaseCaption() As String
            Get
                Return CType(ResourceManager.GetString("DatabaseCaption", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Description() As String
            Get
                Return CType(ResourceManager.GetString("Description", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property DialogGraph3D_Coldes002_Text() As String
            Get
                Return CType(ResourceManager.GetString("DialogGraph3D_Coldes002_Text", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Difference() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Difference", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property DrillThrough() As String
            Get
                Return CType(ResourceManager.GetString("DrillThrough", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Drilling() As String
            Get
                Return CType(ResourceManager.GetString("Drilling", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Edit() As String
            Get
                Return CType(ResourceManager.GetString("Edit", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property EditSegmentation() As String
            Get
                Return CType(ResourceManager.GetString("EditSegmentation", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Editing() As String
            Get
                Return CType(ResourceManager.GetString("Editing", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Executing() As String
            Get
                Return CType(ResourceManager.GetString("Executing", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Export() As String
            Get
                Return CType(ResourceManager.GetString("Export", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Filters() As String
            Get
                Return CType(ResourceManager.GetString("Filters", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property FontString() As String
            Get
                Return CType(ResourceManager.GetString("FontString", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property FormMondrianTopSelector_ShowStatistics_Text() As String
            Get
                Return CType(ResourceManager.GetString("FormMondrianTopSelector_ShowStatistics_Text", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Functions() As String
            Get
                Return CType(ResourceManager.GetString("Functions", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property General_NoName_Text() As String
            Get
                Return CType(ResourceManager.GetString("General_NoName_Text", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Graph() As String
            Get
                Return CType(ResourceManager.GetString("Graph", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Header() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Header", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Hierarchy() As String
            Get
                Return CType(ResourceManager.GetString("Hierarchy", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property ImageCopy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageCopy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImageCurrentCell() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageCurrentCell", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImageCurrentMemberGraph() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageCurrentMemberGraph", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImageDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImageExport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageExport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImageGraphs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageGraphs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImageInsert() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageInsert", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImageNewWindow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageNewWindow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImagePaste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImagePaste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImagePrint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImagePrint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImageRankQuadrantGraph() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageRankQuadrantGraph", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImageRefresh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageRefresh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ImageTools() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageTools", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property InnerSetFunction() As String
            Get
                Return CType(ResourceManager.GetString("InnerSetFunction", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Insert() As String
            Get
                Return CType(ResourceManager.GetString("Insert", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Isolate() As String
            Get
                Return CType(ResourceManager.GetString("Isolate", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Layout() As String
            Get
                Return CType(ResourceManager.GetString("Layout", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property LowArea() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LowArea", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property LowAreaEndColor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LowAreaEndColor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property LowAreaSegments() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LowAreaSegments", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property MaximizePanel() As String
            Get
                Return CType(ResourceManager.GetString("MaximizePanel", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Maximum() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Maximum", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Members() As String
            Get
                Return CType(ResourceManager.GetString("Members", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuBackColorString() As String
            Get
                Return CType(ResourceManager.GetString("MenuBackColorString", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuBoldString() As String
            Get
                Return CType(ResourceManager.GetString("MenuBoldString", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuCentreString() As String
            Get
                Return CType(ResourceManager.GetString("MenuCentreString", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuCreateSet() As String
            Get
                Return CType(ResourceManager.GetString("MenuCreateSet", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuDelete() As String
            Get
                Return CType(ResourceManager.GetString("MenuDelete", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuItalicString() As String
            Get
                Return CType(ResourceManager.GetString("MenuItalicString", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuLeftString() As String
            Get
                Return CType(ResourceManager.GetString("MenuLeftString", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuMoveLeft() As String
            Get
                Return CType(ResourceManager.GetString("MenuMoveLeft", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuMoveRight() As String
            Get
                Return CType(ResourceManager.GetString("MenuMoveRight", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuOpen() As String
            Get
                Return CType(ResourceManager.GetString("MenuOpen", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuOptions() As String
            Get
                Return CType(ResourceManager.GetString("MenuOptions", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuPasteString() As String
            Get
                Return CType(ResourceManager.GetString("MenuPasteString", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuRemove() As String
            Get
                Return CType(ResourceManager.GetString("MenuRemove", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuRename() As String
            Get
                Return CType(ResourceManager.GetString("MenuRename", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuRightString() As String
            Get
                Return CType(ResourceManager.GetString("MenuRightString", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuSelectAllString() As String
            Get
                Return CType(ResourceManager.GetString("MenuSelectAllString", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MenuUnderlineString() As String
            Get
                Return CType(ResourceManager.GetString("MenuUnderlineString", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Minimum() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Minimum", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property MoveDown() As String
            Get
                Return CType(ResourceManager.GetString("MoveDown", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MoveLeft() As String
            Get
                Return CType(ResourceManager.GetString("MoveLeft", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MoveRight() As String
            Get
                Return CType(ResourceManager.GetString("MoveRight", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MoveUp() As String
            Get
                Return CType(ResourceManager.GetString("MoveUp", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NamedSet() As String
            Get
                Return CType(ResourceManager.GetString("NamedSet", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NewItem() As String
            Get
                Return CType(ResourceManager.GetString("NewItem", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NewWindow() As String
            Get
                Return CType(ResourceManager.GetString("NewWindow", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NoCube() As String
            Get
                Return CType(ResourceManager.GetString("NoCube", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NoCubeText() As String
            Get
                Return CType(ResourceManager.GetString("NoCubeText", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NoDatabase() As String
            Get
                Return CType(ResourceManager.GetString("NoDatabase", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NoDatabaseText() As String
            Get
                Return CType(ResourceManager.GetString("NoDatabaseText", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NoDocumentText() As String
            Get
                Return CType(ResourceManager.GetString("NoDocumentText", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NoMDXMessage() As String
            Get
                Return CType(ResourceManager.GetString("NoMDXMessage", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NoServer() As String
            Get
                Return CType(ResourceManager.GetString("NoServer", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property NoServerText() As String
            Get
                Return CType(ResourceManager.GetString("NoServerText", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property ObjectExplorerText() As String
            Get
                Return CType(ResourceManager.GetString("ObjectExplorerText", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Occurences() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Occurences", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Opening() As String
            Get
                Return CType(ResourceManager.GetString("Opening", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Options() As String
            Get
                Return CType(ResourceManager.GetString("Options", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property OrganizeMeasures() As String
            Get
                Return CType(ResourceManager.GetString("OrganizeMeasures", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property OrganizeMembers() As String
            Get
                Return CType(ResourceManager.GetString("OrganizeMembers", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PanelActions() As String
            Get
                Return CType(ResourceManager.GetString("PanelActions", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PanelLinks() As String
            Get
                Return CType(ResourceManager.GetString("PanelLinks", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PastePanel() As String
            Get
                Return CType(ResourceManager.GetString("PastePanel", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PastePanelMembers() As String
            Get
                Return CType(ResourceManager.GetString("PastePanelMembers", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PercentInSeries() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PercentInSeries", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property PercentInSet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PercentInSet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Pivot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pivot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property PivotDisplayPivotToolTip() As String
            Get
                Return CType(ResourceManager.GetString("PivotDisplayPivotToolTip", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotDisplaySimpleToolTip() As String
            Get
                Return CType(ResourceManager.GetString("PivotDisplaySimpleToolTip", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotDisplayTableToolTip() As String
            Get
                Return CType(ResourceManager.GetString("PivotDisplayTableToolTip", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotGraphSettingActualandTrendRank() As String
            Get
                Return CType(ResourceManager.GetString("PivotGraphSettingActualandTrendRank", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotGraphSettingActualandTrendValues() As String
            Get
                Return CType(ResourceManager.GetString("PivotGraphSettingActualandTrendValues", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotGraphSettingBlack2010() As String
            Get
                Return CType(ResourceManager.GetString("PivotGraphSettingBlack2010", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotGraphSettingBlue2010() As String
            Get
                Return CType(ResourceManager.GetString("PivotGraphSettingBlue2010", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotGraphSettingPareto() As String
            Get
                Return CType(ResourceManager.GetString("PivotGraphSettingPareto", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotGraphSettingSilver2010() As String
            Get
                Return CType(ResourceManager.GetString("PivotGraphSettingSilver2010", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotOptionsText() As String
            Get
                Return CType(ResourceManager.GetString("PivotOptionsText", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotShowHideColumnsToolTip() As String
            Get
                Return CType(ResourceManager.GetString("PivotShowHideColumnsToolTip", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotShowHideHeadersToolTip() As String
            Get
                Return CType(ResourceManager.GetString("PivotShowHideHeadersToolTip", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotShowHideRowsToolTip() As String
            Get
                Return CType(ResourceManager.GetString("PivotShowHideRowsToolTip", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleAxisColumn() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleAxisColumn", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleAxisColumnTotal() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleAxisColumnTotal", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleAxisRow() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleAxisRow", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleAxisRowTotal() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleAxisRowTotal", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleData() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleData", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleDataCell() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleDataCell", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleDataCellColumnTotal() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleDataCellColumnTotal", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleDataCellRowTotal() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleDataCellRowTotal", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleMore() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleMore", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleOptions() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleOptions", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleRank() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleRank", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleRankMax() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleRankMax", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleRankMin() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleRankMin", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleTable() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleTable", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property PivotStyleTotal() As String
            Get
                Return CType(ResourceManager.GetString("PivotStyleTotal", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Position() As String
            Get
                Return CType(ResourceManager.GetString("Position", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Querying() As String
            Get
                Return CType(ResourceManager.GetString("Querying", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Rank() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Rank", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property RankQuadrantGraph() As String
            Get
                Return CType(ResourceManager.GetString("RankQuadrantGraph", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property RankTrend_DataBehaviour_Text() As String
            Get
                Return CType(ResourceManager.GetString("RankTrend_DataBehaviour_Text", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property RankTrend_DataTrend_Text() As String
            Get
                Return CType(ResourceManager.GetString("RankTrend_DataTrend_Text", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property RankTrend_RankBehaviour_Text() As String
            Get
                Return CType(ResourceManager.GetString("RankTrend_RankBehaviour_Text", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property RankTrend_RankTrend_Text() As String
            Get
                Return CType(ResourceManager.GetString("RankTrend_RankTrend_Text", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Ready() As String
            Get
                Return CType(ResourceManager.GetString("Ready", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property ReferenceColor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReferenceColor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Refreshing() As String
            Get
                Return CType(ResourceManager.GetString("Refreshing", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Remove() As String
            Get
                Return CType(ResourceManager.GetString("Remove", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property RemoveAllSegmentation() As String
            Get
                Return CType(ResourceManager.GetString("RemoveAllSegmentation", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property RemoveEditAllSegmentation() As String
            Get
                Return CType(ResourceManager.GetString("RemoveEditAllSegmentation", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property RemoveSegmentation() As String
            Get
                Return CType(ResourceManager.GetString("RemoveSegmentation", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property RenamePanel() As String
            Get
                Return CType(ResourceManager.GetString("RenamePanel", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property ReportType() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReportType", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ReportTypePivot() As String
            Get
                Return CType(ResourceManager.GetString("ReportTypePivot", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property ReportTypeSimple() As String
            Get
                Return CType(ResourceManager.GetString("ReportTypeSimple", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Repository() As String
            Get
                Return CType(ResourceManager.GetString("Repository", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Retrieving() As String
            Get
                Return CType(ResourceManager.GetString("Retrieving", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Row() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Row", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Rows() As Object
            Get
                Dim obj As Object = ResourceManager.GetObject("Rows", resourceCulture)
                Return CType(obj,Object)
            End Get
        End Property
        Friend ReadOnly Property RowsCaption() As String
            Get
                Return CType(ResourceManager.GetString("RowsCaption", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SearchMembers() As String
            Get
                Return CType(ResourceManager.GetString("SearchMembers", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SegDefault() As String
            Get
                Return CType(ResourceManager.GetString("SegDefault", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SegTypeContribution() As String
            Get
                Return CType(ResourceManager.GetString("SegTypeContribution", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SegTypeMembers() As String
            Get
                Return CType(ResourceManager.GetString("SegTypeMembers", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SegTypeSimple() As String
            Get
                Return CType(ResourceManager.GetString("SegTypeSimple", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SegViewContribution() As String
            Get
                Return CType(ResourceManager.GetString("SegViewContribution", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SegViewDefault() As String
            Get
                Return CType(ResourceManager.GetString("SegViewDefault", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SegViewMembers() As String
            Get
                Return CType(ResourceManager.GetString("SegViewMembers", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SegViewSegments() As String
            Get
                Return CType(ResourceManager.GetString("SegViewSegments", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SegViewSimulationSource() As String
            Get
                Return CType(ResourceManager.GetString("SegViewSimulationSource", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Segmentation() As String
            Get
                Return CType(ResourceManager.GetString("Segmentation", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SelectMembers() As String
            Get
                Return CType(ResourceManager.GetString("SelectMembers", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SelectingMeasureGroup() As String
            Get
                Return CType(ResourceManager.GetString("SelectingMeasureGroup", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property ServerCaption() As String
            Get
                Return CType(ResourceManager.GetString("ServerCaption", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Simple() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Simple", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SimulationType() As String
            Get
                Return CType(ResourceManager.GetString("SimulationType", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SnapshotBackColor() As String
            Get
                Return CType(ResourceManager.GetString("SnapshotBackColor", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SnapshotForeColor() As String
            Get
                Return CType(ResourceManager.GetString("SnapshotForeColor", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SnapshotNone() As String
            Get
                Return CType(ResourceManager.GetString("SnapshotNone", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SnapshotSimple() As String
            Get
                Return CType(ResourceManager.GetString("SnapshotSimple", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SnapshotSimpleDisplay() As String
            Get
                Return CType(ResourceManager.GetString("SnapshotSimpleDisplay", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Sorting() As String
            Get
                Return CType(ResourceManager.GetString("Sorting", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SourceDataText() As String
            Get
                Return CType(ResourceManager.GetString("SourceDataText", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SparklineBottom() As String
            Get
                Return CType(ResourceManager.GetString("SparklineBottom", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SparklineLeft() As String
            Get
                Return CType(ResourceManager.GetString("SparklineLeft", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SparklineRight() As String
            Get
                Return CType(ResourceManager.GetString("SparklineRight", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property SparklineTop() As String
            Get
                Return CType(ResourceManager.GetString("SparklineTop", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR112() As String
            Get
                Return CType(ResourceManager.GetString("StR112", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR1669() As String
            Get
                Return CType(ResourceManager.GetString("StR1669", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2128() As String
            Get
                Return CType(ResourceManager.GetString("StR2128", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2129() As String
            Get
                Return CType(ResourceManager.GetString("StR2129", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2130() As String
            Get
                Return CType(ResourceManager.GetString("StR2130", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2255() As String
            Get
                Return CType(ResourceManager.GetString("StR2255", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2438() As String
            Get
                Return CType(ResourceManager.GetString("StR2438", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2444() As String
            Get
                Return CType(ResourceManager.GetString("StR2444", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2631() As String
            Get
                Return CType(ResourceManager.GetString("StR2631", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2633() As String
            Get
                Return CType(ResourceManager.GetString("StR2633", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2634() As String
            Get
                Return CType(ResourceManager.GetString("StR2634", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2635() As String
            Get
                Return CType(ResourceManager.GetString("StR2635", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2636() As String
            Get
                Return CType(ResourceManager.GetString("StR2636", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2637() As String
            Get
                Return CType(ResourceManager.GetString("StR2637", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2639() As String
            Get
                Return CType(ResourceManager.GetString("StR2639", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR2641() As String
            Get
                Return CType(ResourceManager.GetString("StR2641", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StR471() As String
            Get
                Return CType(ResourceManager.GetString("StR471", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StandardDeviation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StandardDeviation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property StartPageCaption() As String
            Get
                Return CType(ResourceManager.GetString("StartPageCaption", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrAutoResizeColumns() As String
            Get
                Return CType(ResourceManager.GetString("StrAutoResizeColumns", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrAutoResizeRows() As String
            Get
                Return CType(ResourceManager.GetString("StrAutoResizeRows", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrAverageBelow() As String
            Get
                Return CType(ResourceManager.GetString("StrAverageBelow", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrAxisColumnTotal() As String
            Get
                Return CType(ResourceManager.GetString("StrAxisColumnTotal", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrAxisRow() As String
            Get
                Return CType(ResourceManager.GetString("StrAxisRow", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrBottom() As String
            Get
                Return CType(ResourceManager.GetString("StrBottom", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrCheckAll() As String
            Get
                Return CType(ResourceManager.GetString("StrCheckAll", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrColor() As String
            Get
                Return CType(ResourceManager.GetString("StrColor", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrContribution() As String
            Get
                Return CType(ResourceManager.GetString("StrContribution", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrDataCell() As String
            Get
                Return CType(ResourceManager.GetString("StrDataCell", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrDataCellColumnTotal() As String
            Get
                Return CType(ResourceManager.GetString("StrDataCellColumnTotal", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrDataCellRowTotal() As String
            Get
                Return CType(ResourceManager.GetString("StrDataCellRowTotal", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrDefaultView() As String
            Get
                Return CType(ResourceManager.GetString("StrDefaultView", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrDisplayPivot() As String
            Get
                Return CType(ResourceManager.GetString("StrDisplayPivot", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrDisplaySimple() As String
            Get
                Return CType(ResourceManager.GetString("StrDisplaySimple", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrDisplayTable() As String
            Get
                Return CType(ResourceManager.GetString("StrDisplayTable", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrDistributionExplorer() As String
            Get
                Return CType(ResourceManager.GetString("StrDistributionExplorer", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrDynamicFunctions() As String
            Get
                Return CType(ResourceManager.GetString("StrDynamicFunctions", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrEndColor() As String
            Get
                Return CType(ResourceManager.GetString("StrEndColor", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrFillColor() As String
            Get
                Return CType(ResourceManager.GetString("StrFillColor", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrIconSetsView() As String
            Get
                Return CType(ResourceManager.GetString("StrIconSetsView", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrLarge() As String
            Get
                Return CType(ResourceManager.GetString("StrLarge", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrLineColor() As String
            Get
                Return CType(ResourceManager.GetString("StrLineColor", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrMaximum() As String
            Get
                Return CType(ResourceManager.GetString("StrMaximum", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrMedium() As String
            Get
                Return CType(ResourceManager.GetString("StrMedium", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrMembers() As String
            Get
                Return CType(ResourceManager.GetString("StrMembers", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrMore() As String
            Get
                Return CType(ResourceManager.GetString("StrMore", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrOptions() As String
            Get
                Return CType(ResourceManager.GetString("StrOptions", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrParameters() As String
            Get
                Return CType(ResourceManager.GetString("StrParameters", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrPercentInSeries() As String
            Get
                Return CType(ResourceManager.GetString("StrPercentInSeries", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrPercentInSet() As String
            Get
                Return CType(ResourceManager.GetString("StrPercentInSet", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrRank() As String
            Get
                Return CType(ResourceManager.GetString("StrRank", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrSegmentTypeContribution() As String
            Get
                Return CType(ResourceManager.GetString("StrSegmentTypeContribution", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrSegmentTypeSimple() As String
            Get
                Return CType(ResourceManager.GetString("StrSegmentTypeSimple", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrSegments() As String
            Get
                Return CType(ResourceManager.GetString("StrSegments", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrShowHideColumns() As String
            Get
                Return CType(ResourceManager.GetString("StrShowHideColumns", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrShowHideHeaders() As String
            Get
                Return CType(ResourceManager.GetString("StrShowHideHeaders", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrSimulationSource() As String
            Get
                Return CType(ResourceManager.GetString("StrSimulationSource", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrSmall() As String
            Get
                Return CType(ResourceManager.GetString("StrSmall", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrStaticFunctions() As String
            Get
                Return CType(ResourceManager.GetString("StrStaticFunctions", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrStyleData() As String
            Get
                Return CType(ResourceManager.GetString("StrStyleData", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrTableStyle() As String
            Get
                Return CType(ResourceManager.GetString("StrTableStyle", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrTableStyleSave() As String
            Get
                Return CType(ResourceManager.GetString("StrTableStyleSave", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrTop() As String
            Get
                Return CType(ResourceManager.GetString("StrTop", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StrTotals() As String
            Get
                Return CType(ResourceManager.GetString("StrTotals", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2000000() As String
            Get
                Return CType(ResourceManager.GetString("String_2000000", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2000004() As String
            Get
                Return CType(ResourceManager.GetString("String_2000004", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2000005() As String
            Get
                Return CType(ResourceManager.GetString("String_2000005", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2000006() As String
            Get
                Return CType(ResourceManager.GetString("String_2000006", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2000007() As String
            Get
                Return CType(ResourceManager.GetString("String_2000007", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2000017() As String
            Get
                Return CType(ResourceManager.GetString("String_2000017", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2160030() As String
            Get
                Return CType(ResourceManager.GetString("String_2160030", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2160031() As String
            Get
                Return CType(ResourceManager.GetString("String_2160031", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2160032() As String
            Get
                Return CType(ResourceManager.GetString("String_2160032", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2160033() As String
            Get
                Return CType(ResourceManager.GetString("String_2160033", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2160034() As String
            Get
                Return CType(ResourceManager.GetString("String_2160034", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2160041() As String
            Get
                Return CType(ResourceManager.GetString("String_2160041", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2160042() As String
            Get
                Return CType(ResourceManager.GetString("String_2160042", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property String_2160043() As String
            Get
                Return CType(ResourceManager.GetString("String_2160043", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property StylesText() As String
            Get
                Return CType(ResourceManager.GetString("StylesText", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Sum() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sum", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Table", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property TableStyleLoad() As String
            Get
                Return CType(ResourceManager.GetString("TableStyleLoad", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property TableStyleSave() As String
            Get
                Return CType(ResourceManager.GetString("TableStyleSave", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property TableStyles() As String
            Get
                Return CType(ResourceManager.GetString("TableStyles", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Title() As String
            Get
                Return CType(ResourceManager.GetString("Title", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Total() As String
            Get
                Return CType(ResourceManager.GetString("Total", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Unnamed() As String
            Get
                Return CType(ResourceManager.GetString("Unnamed", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property Updating() As String
            Get
                Return CType(ResourceManager.GetString("Updating", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property View() As String
            Get
                Return CType(ResourceManager.GetString("View", resourceCulture),String)
            End Get
        End Property
        Friend ReadOnly Property MarginBottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MarginBottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property MarginLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MarginLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property MarginRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MarginRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property MarginTop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MarginTop", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Settings() As String
            Get
                Return CType(ResourceManager.GetString("Settings", resourceCulture),String)
            End Get
        End Property
    End Module
End Namespace
