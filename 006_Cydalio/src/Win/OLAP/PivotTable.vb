' PivotTable is an abstract pivot grid built on C1FlexGrid that fixes the grid's look and
' behaviour and holds the protected state that derived classes share. The private constructor
' gives every instance the same setup: owner drawing, no editing or sorting, free merging and an
' empty grid with no fixed rows or columns. Derived classes must supply query execution, the three
' display paths, graph handling and export, and they work through the protected fields declared
' here. The two image-list properties have no state of their own and borrow lists from the hosting
' form or from another open form.
Imports System.ComponentModel
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Data
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Utilities
Imports Cydalio.OlapParser
Imports Cydalio.Solutions

Namespace Win.OLAP

    Partial Public MustInherit Class PivotTable
        Inherits C1FlexGrid
        Implements Cydalio.Olap.Data.IPivotStyle
        Implements Cydalio.Olap.Data.IPivotProperty
        Implements Cydalio.Olap.Data.IOlapInfo
        Implements Cydalio.Common.ILocalization
        Implements Solutions.IQueryHistory
        Implements Solutions.IQuery
        Implements Common.IColorSchema
        Implements Solutions.IQueryPivot
        Implements Cydalio.Win.OLAP.IPivotTableStyle
        Implements Cydalio.Win.OLAP.ISparklineInfo
        Implements Common.ILicense
        Implements Cydalio.Win.OLAP.INewWindow
        Implements Cydalio.Common.ISuperToolTip
        Implements Cydalio.Win.OLAP.IPivotTable
        Implements Common.IImageList
        Implements Solutions.IQueryStatistics

#Region " Protected Members Region "

        ''' <summary>
        ''' These are Protected so derived classes can fill them and read them. Of all the fields,
        ''' the constructor sets only the display mode, usage mode, snapshot settings, start row and
        ''' column, and drag item.
        ''' </summary>
        Protected mvarPivotData As PivotData
        Protected mvarParserBuilder As Cydalio.OlapParser.ParserBuilder
        Protected mvarIsDisplayAvailable As Boolean
        Protected mvarDisplayMode As PivotDisplayMode
        Protected mvarUsageMode As Solutions.QueryUsageMode
        Protected mvarCalculatedRowCols As CalculatedRowCols
        Protected mvarIsBusy As Boolean


        ''' <summary>
        ''' The private constructor creates this menu with the grid's Tahoma 8 pt font, so the two
        ''' match. No items are added here.
        ''' </summary>
        Protected PopupMenu As ContextMenuStrip

#End Region

#Region " Events Declarations "
        Public Event PivotTableEventChanged As PivotTableEventHandler

#End Region

#Region " Parent Pivot Ranges "
        Protected mvarFixedRowPivotRanges As PivotRanges
        Protected mvarFixedColPivotRanges As PivotRanges
#End Region

        ''' <summary>
        ''' Because a four-space run contains the two- and three-space tokens, any search for these
        ''' delimiters must try the longer ones first, or it will find a false shorter match.
        ''' </summary>
        Protected Const TOKEN_SPACE_2 As String = "  " 'Token Column Header Delimiter
        Protected Const TOKEN_SPACE_3 As String = "   " 'Token Column Header Delimiter
        Protected Const TOKEN_SPACE_4 As String = "    " 'Token Column Header Delimiter

        Protected mvarPivotStyles As PivotStyles
        Protected mvarPivotProperties As PivotProperties

        Protected MenuDrillDowntoLevel As ToolStripMenuItem
        ''' <summary>
        ''' Both start at 1 from the constructor, even though the constructor sets Rows.Fixed and
        ''' Cols.Fixed to 0. These values therefore do not follow the grid's fixed counts.
        ''' </summary>
        Protected mvarStartRow As Integer
        Protected mvarStartColumn As Integer
        Protected mvarSelections As ArrayList
        Protected mvarControlKeySelections As ArrayList
        Protected mvarCellNotes As List(Of IPivotCellNote)
        Protected mvarKeyControl As Boolean
        ''' <summary>
        ''' The constructor starts these at None and UpdatedOverCurrent.
        ''' </summary>
        Protected mvarSnapshotDisplay As SnapshotDisplayMode
        Protected mvarSnapshotView As SnapshotViews
        Protected mvarDataSource As Solutions.DataSource
        Protected mvarPivotParameters As PivotParameters

#Region " Can Fire Event Function (Property) "
        Protected mvarSmartTable As SmartTable
#End Region

#Region " Pivot History "
        Private mvarUserName As String
        Private mvarRoles As String

        ''' <summary>
        ''' History starts at index 0 with recording on, so every instance records history unless a
        ''' derived class turns it off.
        ''' </summary>
        Protected mvarCurrentHistoryIndex As Int32 = 0
        Private mvarPivotHistories As PivotHistories
        Protected mvarHistoryOn As Boolean = True
#End Region


        Protected mvarIsDrawn As Boolean

#Region "Pivot Parent Style "
        Protected mvarDataParentStyleRows As List(Of Integer)
        Protected mvarDataParentStyleCols As List(Of Integer)
#End Region


#Region " DragDrop Variables "
        Protected mvarDragItem As String

#End Region

#Region " PivotGraphs "
        Protected mvarPivotGraphs As PivotGraphs
        Protected mvarPivotGraphQueries As PivotGraphQueries
        Protected mvarPivotGraphs3D As PivotGraphs3D
        Protected mvarPivotGraph3DQueries As PivotGraph3DQueries
#End Region

        Protected mvarColorSchema As ColorSchemaEnum
        Protected mvarTempMeasures As PivotMeasures

        ''' <summary>
        ''' The base does nothing here, so resetting the language has no effect unless a derived
        ''' class overrides it.
        ''' </summary>
        Public Overridable Sub ResetLanguage() Implements Cydalio.Common.ILocalization.ResetLanguage
        End Sub

        ''' <summary>
        ''' Returning Nothing yields the enum's default value, and the setter ignores its input. A
        ''' language set on the base class is therefore never kept.
        ''' </summary>
        Public Overridable Property Languages() As LanguageEnum Implements Cydalio.Common.ILocalization.Languages
            Get
                Return Nothing
            End Get
            Set(ByVal MyValue As LanguageEnum)
            End Set
        End Property

        Private mvarPivotCellNotes As PivotCellNotes

        ''' <summary>
        ''' These four timings are Private, so derived classes cannot assign them directly.
        ''' </summary>
        Private mvarDisplayTime As Double
        Private mvarExecutionTime As Double
        Private mvarParseTime As Double
        Private mvarPrepareTime As Double

        Protected mvarSnapShotSetter As SnapShotSetter


#Region " Measure Groups of Cube Info "
        Private mvarMeasureGroups As Connectors.Olap.MeasureGroups
#End Region

        Protected mvarSparklineInfos As SparklineInfos

        ''' <summary>
        ''' This constructor is Private, so the only way in is the Protected overload that chains to
        ''' it. That means every instance gets this setup. SuspendLayout and ResumeLayout(True) wrap
        ''' the changes so layout runs once, at the end.
        ''' </summary>
        Private Sub New()
            Me.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
            Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
            mvarDisplayMode = PivotDisplayMode.Pivot
            mvarUsageMode = Solutions.QueryUsageMode.Standard
            Me.SuspendLayout()
            PopupMenu = New ContextMenuStrip()
            PopupMenu.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
            ' With OwnerDraw, cells can be painted by owner-draw handlers instead of only by the
            ' grid's default rendering.
            Me.DrawMode = DrawModeEnum.OwnerDraw
            Me.AllowEditing = False
            Me.ExtendLastCol = False
            Me.AutoClipboard = True
            Me.AllowResizing = AllowResizingEnum.Both
            Me.AllowSorting = AllowSortingEnum.None
            Me.AllowMerging = AllowMergingEnum.Free
            Me.AutoResize = False
            Me.HighLight = HighLightEnum.Always
            mvarSnapshotDisplay = SnapshotDisplayMode.None
            mvarSnapshotView = SnapshotViews.UpdatedOverCurrent
            Me.Styles.Fixed.BackColor = Color.FromArgb(234, 241, 250)
            ' The Highlight style is cleared first so it carries only the colours set next. An
            ' alpha of 180 lets the cell's own colour show faintly through a selected cell.
            Me.Styles.Highlight.Clear()
            Me.Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.Highlight)
            Me.Styles.Highlight.ForeColor = SystemColors.HighlightText
            Me.SelectionMode = SelectionModeEnum.Default
            mvarStartRow = 1
            mvarStartColumn = 1
            ' BeginUpdate and EndUpdate stop repaints while the grid is emptied. Both counts go to
            ' zero before the fixed counts do, so the grid starts with no rows, no columns and no
            ' headers.
            Me.BeginUpdate()
            Me.Clear()
            Me.Rows.Count = 0
            Me.Cols.Count = 0
            Me.Cols.Fixed = 0
            Me.Rows.Fixed = 0
            Me.EndUpdate()
            mvarDragItem = String.Empty
            Me.ResumeLayout(True)
        End Sub

        ''' <summary>
        ''' This constructor runs the shared setup first and then stores the data source without
        ''' checking it, so Nothing is accepted.
        ''' </summary>
        Protected Sub New(ByVal MyDataSource As Solutions.DataSource)
            Me.New()
            mvarDataSource = MyDataSource
        End Sub

        Public ReadOnly Property ImageList32() As ImageList Implements Common.IImageList.ImageList32
            Get
                ' The hosting form is tried first. The interface is looked up by its full name,
                ' and the form is used only if it implements IImageList. For example, if the grid
                ' sits on a form without the interface but another open form has it, the list
                ' comes from that other form.
                Dim MyForm As Form = Me.FindForm()
                If Not MyForm Is Nothing Then
                    Dim MyType As Type = MyForm.GetType().GetInterface(GetType(Common.IImageList).FullName)
                    If Not MyType Is Nothing AndAlso MyType.IsInterface Then
                        Return CType(MyForm, Common.IImageList).ImageList32
                    End If
                End If
                ' The fallback goes through Application.OpenForms in order, reusing MyForm, and
                ' returns the first match. Nothing is returned when no open form implements the
                ' interface.
                Dim MyForms As FormCollection = Application.OpenForms
                If Not MyForms Is Nothing AndAlso MyForms.Count > 0 Then
                    For Each MyForm In MyForms
                        Dim MyInterface As Type = MyForm.GetType().GetInterface(GetType(Common.IImageList).FullName)
                        If Not MyInterface Is Nothing AndAlso MyInterface.IsInterface Then
                            Return CType(MyForm, Common.IImageList).ImageList32
                        End If
                    Next
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' This repeats the 32-pixel lookup exactly, so any change to one property should be made
        ''' to the other as well.
        ''' </summary>
        Public ReadOnly Property ImageList16() As ImageList Implements Common.IImageList.ImageList16
            Get
                Dim MyForm As Form = Me.FindForm()
                If Not MyForm Is Nothing Then
                    Dim MyType As Type = MyForm.GetType().GetInterface(GetType(Common.IImageList).FullName)
                    If Not MyType Is Nothing AndAlso MyType.IsInterface Then
                        Return CType(MyForm, Common.IImageList).ImageList16
                    End If
                End If
                Dim MyForms As FormCollection = Application.OpenForms
                If Not MyForms Is Nothing AndAlso MyForms.Count > 0 Then
                    For Each MyForm In MyForms
                        Dim MyInterface As Type = MyForm.GetType().GetInterface(GetType(Common.IImageList).FullName)
                        If Not MyInterface Is Nothing AndAlso MyInterface.IsInterface Then
                            Return CType(MyForm, Common.IImageList).ImageList16
                        End If
                    Next
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' There are three ExecuteQuery overloads: one takes raw MDX text with an optional rebuild
        ''' flag, one takes no arguments for IQuery, and one takes a ready ParserBuilder. Each
        ''' derived class decides how they relate.
        ''' </summary>
        Public MustOverride Sub ExecuteQuery(ByVal MyMdxCommand As String, Optional ByVal MyRebuid As Boolean = False)

        ''' <summary>
        ''' Called when the query is not going to be parsed.  This is for the internal query in which
        ''' the pivot data is already set directly from the previous calculated cellset pivot data.
        ''' </summary>
        Protected MustOverride Sub DisplayResultsSimple(Optional ByVal IsInternalQuery As Boolean = False)
        ''' <summary>
        ''' Called when this is a calculated cellset query.  This is a standard pivot query (could be a calculated pivot query) this
        ''' includes the execution of the query handled by the ado resulset...
        ''' </summary>
        Protected MustOverride Sub DisplayResultsPivot(Optional ByVal IsInternalQuery As Boolean = False)

        ''' <summary>
        ''' This is called for IsTableFlat condition at this time.  In these way, the cellset is tranversed to determine which rows
        ''' are satisfying this condition and then is added to pivot table
        ''' </summary>
        Protected MustOverride Sub DisplayResultsTable(Optional ByVal IsInternalQuery As Boolean = False)

        ''' <summary>
        ''' Derived classes return the text describing the OLAP source.
        ''' </summary>
        Public MustOverride ReadOnly Property OlapInfo() As String Implements Cydalio.Olap.Data.IOlapInfo.OlapInfo

        ''' <summary>
        ''' The measure is passed ByRef, so an override may replace the caller's PivotMeasure
        ''' instead of only changing it.
        ''' </summary>
        Public MustOverride Sub PrepareDescriptiveStatistics(ByRef MyPivotMeasure As PivotMeasure)

        ''' <summary>
        ''' MySource is typed Object, so each override must check what it receives. MyIncludeAll
        ''' defaults to True.
        ''' </summary>
        Public MustOverride Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements Solutions.IQuery.SaveQuery

        Public MustOverride Sub ExecuteQuery() Implements Solutions.IQuery.ExecuteQuery

        Public MustOverride Sub RefreshQuery() Implements Solutions.IQuery.RefreshQuery

        Public MustOverride Sub CancelQuery() Implements Solutions.IQuery.CancelQuery

        Public MustOverride ReadOnly Property IsExecuting() As Boolean Implements Solutions.IQuery.IsExecuting

        Public MustOverride Sub ExecuteQuery(ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder)

        ''' <summary>
        ''' Implementers switch the query to another data source. The constructor's mvarDataSource
        ''' is the field available for holding it.
        ''' </summary>
        Public MustOverride Sub ChangeDataSource(ByVal MyDataSource As Solutions.DataSource) Implements Solutions.IQuery.ChangeDataSource

        ''' <summary>
        ''' Metadata is included unless the caller passes False.
        ''' </summary>
        Public MustOverride Function GetSmartTableFromCellset(Optional ByVal MyIncludeMeta As Boolean = True) As SmartTable

        ''' <summary>
        ''' This pair splits graph work into two steps: AddPivotGraphQueries builds the graph
        ''' queries, and ParsePivotGraphs reads graphs from a PivotQuery. Both are Protected and
        ''' exist only for derived classes.
        ''' </summary>
        Protected MustOverride Sub AddPivotGraphQueries()

        ''' <summary>
        ''' Measures come in two separate collections, primary and secondary, so one graph can plot
        ''' two groups of measures.
        ''' </summary>
        Public MustOverride Function GetPivotGraph(ByVal MyPivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting, ByVal MyPrimaryMeasures As PivotMeasures, ByVal MySecondaryMeasures As PivotMeasures) As PivotGraph

        Protected MustOverride Sub ParsePivotGraphs(ByVal MyPivotQuery As PivotQuery)

        ''' <summary>
        ''' The stream is ByRef, so an implementer may assign a new MemoryStream rather than writing
        ''' to the one passed in.
        ''' </summary>
        Public MustOverride Sub OnExporttoReportingServices(ByRef MyStream As MemoryStream)
    End Class

End Namespace
