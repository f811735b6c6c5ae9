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
    End Module
End Namespace
