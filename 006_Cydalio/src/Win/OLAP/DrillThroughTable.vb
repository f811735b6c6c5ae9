' Provides an abstract, read-only grid for drill-through results built on the C1FlexGrid control,
' whose subclasses supply the query execution, saving, refresh and cancel steps. The constructor
' configures the grid and sets defaults, then builds five named cell styles through
' PrepareTableStyles before emptying all rows and columns. Style settings travel as serialized
' strings. When the owner is a pivot table they are read from its PivotStyles, otherwise from this
' grid's own lazily created PivotStyles, and any style missing there is built from defaults and
' its string written back into this grid's PivotStyles. Changing ColorSchema rebuilds those styles
' and reapplies the schema through GridCommon, while the owner object given at construction
' decides PivotTable, SourcePanelID and which style source is used.
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings
Imports Cydalio.Win.Controls.Core

Namespace Win.OLAP

    ''' <summary>
    ''' Kept abstract so each concrete drill-through grid provides its own query work; most of the
    ''' other IQuery members below either return fixed values or do nothing.
    ''' </summary>
    Public MustInherit Class DrillThroughTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements Cydalio.Olap.Data.IPivotStyle
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Olap.Data.IPivotGraph
        Implements Cydalio.Solutions.IQuery
        ''' <summary>
        ''' Whatever object created the grid; PivotTable and SourcePanelID inspect its runtime type,
        ''' and it must be assigned before PrepareTableStyles runs because that method asks
        ''' PivotTable first.
        ''' </summary>
        Protected mvarOwner As Object
        Protected mvarAction As Cydalio.Connectors.Olap.Action
        ''' <summary>
        ''' Row limit, set to 1000 by the constructor; the MaxRows setter accepts any Integer,
        ''' including zero or negative values, without checks.
        ''' </summary>
        Protected mvarMaxRows As Integer
        ''' <summary>
        ''' Stays Nothing until the PivotStyles property is first read, which happens at the latest
        ''' when PrepareTableStyles builds or parses a style.
        ''' </summary>
        Protected mvarPivotStyles As Cydalio.Olap.Data.PivotStyles
        ''' <summary>
        ''' Compared by the ColorSchema setter so that assigning the current value does no work; the
        ''' constructor starts it at Blue.
        ''' </summary>
        Protected mvarColorSchema As Cydalio.Common.Constants.ColorSchemaEnum

        ''' <summary>
        ''' Subclasses implement the four query operations of IQuery here; SaveQuery's MyIncludeAll
        ''' defaults to True when the caller omits it.
        ''' </summary>
        Public MustOverride Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements Cydalio.Solutions.IQuery.SaveQuery
        Public MustOverride Sub ExecuteQuery() Implements Cydalio.Solutions.IQuery.ExecuteQuery
        Public MustOverride Sub RefreshQuery() Implements Cydalio.Solutions.IQuery.RefreshQuery
        Public MustOverride Sub CancelQuery() Implements Cydalio.Solutions.IQuery.CancelQuery

        ''' <summary>
        ''' Protected, so only subclasses construct the grid; MyOwner may be Nothing, in which case
        ''' PivotTable is Nothing and the grid's own PivotStyles supply every style.
        ''' </summary>
        Protected Sub New(ByVal MyOwner As Object)
            MyBase.New()
            ' Set before PrepareTableStyles because each default style copies Me.Font as a Regular
            ' font, so the styles come out as Tahoma 8 point.
            MyBase.Font = New System.Drawing.Font("Tahoma", CType(8, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
            Me.mvarOwner = MyOwner
            GridCommon.ClearGrid(Me)
            ' Editing, adding, deleting and sorting are turned off, so users can only view the
            ' data, while filtering, resizing in both directions, free merging and dropping stay
            ' enabled.
            Me.AllowAddNew = False
            Me.AllowDelete = False
            Me.AllowDrop = True
            Me.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            Me.AllowEditing = False
            Me.AllowFiltering = True
            Me.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
            Me.Styles.EmptyArea.BackColor = Drawing.Color.FromArgb(234, 241, 250)
            ' The Highlight style is cleared first so that only the semi-transparent back color
            ' with alpha 180 and the black text below define it; it shows only while the grid has
            ' focus.
            Me.Styles.Highlight.Clear()
            Me.Styles.Highlight.BackColor = Drawing.Color.FromArgb(180, SystemColors.GradientInactiveCaption)
            Me.Styles.Highlight.ForeColor = Drawing.Color.Black
            Me.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Default
            Me.mvarColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Blue
            Me.mvarMaxRows = 1000
            ' Builds the five named styles before the color schema is adjusted, the same order the
            ' ColorSchema setter follows.
            Me.PrepareTableStyles()
            GridCommon.AdjustColorSchema(Me, Me)
            ' Rows and columns, fixed ones included, are zeroed inside BeginUpdate and EndUpdate
            ' so the grid ends construction empty without redrawing at each step.
            Me.BeginUpdate()
            Me.Cols.Count = 0
            Me.Rows.Count = 0
            Me.Rows.Fixed = 0
            Me.Cols.Fixed = 0
            Me.EndUpdate()
        End Sub

#Region "Interface IPivotStyle"
        ''' <summary>
        ''' Never returns Nothing: the collection is created on first access and the same instance
        ''' is returned afterwards, so defaults written by PrepareTableStyles persist between calls.
        ''' </summary>
        Public ReadOnly Property PivotStyles() As Cydalio.Olap.Data.PivotStyles Implements Cydalio.Olap.Data.IPivotStyle.PivotStyles
            Get
                If mvarPivotStyles Is Nothing Then
                    mvarPivotStyles = New Cydalio.Olap.Data.PivotStyles
                End If
                Return mvarPivotStyles
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds the five named cell styles from a pivot table's serialized style strings. For
        ''' each name it reads MyPivotTable.PivotStyles; a missing entry or empty string gets a
        ''' hard-coded default whose BuildString output is saved into this grid's PivotStyles, not
        ''' the pivot table's, while a present string is applied with ParseString. MyPivotTable must
        ''' not be Nothing.
        ''' </summary>
        Private Sub PrepareTableStyles(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)
            Dim objStyle As Cydalio.Olap.Data.PivotStyle
            Dim ObjCellStyle As C1.Win.C1FlexGrid.CellStyle
            Dim blnProced As Boolean

            ' Existing styles with these names are removed first so each Add below creates a fresh
            ' style instead of meeting one left by an earlier call, as happens when ColorSchema
            ' changes.
            blnProced = Me.Styles.Item("FixedRowHeaderStyle") IsNot Nothing
            If blnProced Then Me.Styles.Remove("FixedRowHeaderStyle")
            blnProced = Me.Styles.Item("FixedColumnHeaderStyle") IsNot Nothing
            If blnProced Then Me.Styles.Remove("FixedColumnHeaderStyle")
            blnProced = Me.Styles.Item("DataStyle") IsNot Nothing
            If blnProced Then Me.Styles.Remove("DataStyle")
            blnProced = Me.Styles.Item("FixedRowHeaderStyleLine") IsNot Nothing
            If blnProced Then Me.Styles.Remove("FixedRowHeaderStyleLine")
            blnProced = Me.Styles.Item("FixedColumnHeaderStyleLine") IsNot Nothing
            If blnProced Then Me.Styles.Remove("FixedColumnHeaderStyleLine")

            objStyle = Nothing
            ObjCellStyle = Nothing

            objStyle = MyPivotTable.PivotStyles.Item("FixedRowHeaderStyle")
            ' OrElse short-circuits, so Value is read only when the entry exists; for example an
            ' entry whose Value is an empty string also takes the defaults branch.
            blnProced = objStyle Is Nothing OrElse objStyle.Value Is Nothing OrElse String.IsNullOrEmpty(objStyle.Value)
            If blnProced Then
                ObjCellStyle = Me.Styles.Add("FixedRowHeaderStyle")
                With ObjCellStyle
                    .Font = New System.Drawing.Font(Me.Font, Drawing.FontStyle.Regular)
                    .BackColor = SystemColors.ControlLight
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    .WordWrap = True
                    .Border.Color = Drawing.Color.DarkGray
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                    ' Saving the built string means a later call of the parameterless overload,
                    ' with no pivot table owner, finds this entry and parses it instead of
                    ' rebuilding defaults.
                    Me.PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), .BuildString)
                End With
            Else
                ObjCellStyle = Me.Styles.Add("FixedRowHeaderStyle")
                'Si se logra parsear las propiedades del draw se
                'conserva con esta linea de codigo
                ObjCellStyle.ParseString(objStyle.Value)
            End If

            ' The Line variants keep the centered, word-wrapped layout of the header styles but
            ' use a pale blue fill and a blue border instead of the system control colors.
            objStyle = MyPivotTable.PivotStyles.Item("FixedRowHeaderStyleLine")
            blnProced = objStyle Is Nothing OrElse objStyle.Value Is Nothing OrElse String.IsNullOrEmpty(objStyle.Value)
            If blnProced Then
                ObjCellStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
                With ObjCellStyle
                    .Font = New System.Drawing.Font(Me.Font, Drawing.FontStyle.Regular)
                    .BackColor = Color.FromArgb(234, 239, 247)
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    .WordWrap = True
                    .Border.Color = Color.FromArgb(152, 186, 230)
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                    Me.PivotStyles.SetProperty("FixedRowHeaderStyleLine", GetType(String), .BuildString)
                End With
            Else
                ObjCellStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
                ObjCellStyle.ParseString(objStyle.Value)
            End If

            ' Column headers differ from row headers only in aligning text left-center instead of
            ' center-center.
            objStyle = MyPivotTable.PivotStyles.Item("FixedColumnHeaderStyle")
            blnProced = objStyle Is Nothing OrElse objStyle.Value Is Nothing OrElse String.IsNullOrEmpty(objStyle.Value)
            If blnProced Then
                ObjCellStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                With ObjCellStyle
                    .Font = New System.Drawing.Font(Me.Font, Drawing.FontStyle.Regular)
                    .BackColor = SystemColors.ControlLight
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    .WordWrap = True
                    .Border.Color = Drawing.Color.DarkGray
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                    Me.PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), .BuildString)
                End With
            Else
                ObjCellStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                ObjCellStyle.ParseString(objStyle.Value)
            End If

            objStyle = MyPivotTable.PivotStyles.Item("FixedColumnHeaderStyleLine")
            blnProced = objStyle Is Nothing OrElse objStyle.Value Is Nothing OrElse String.IsNullOrEmpty(objStyle.Value)
            If blnProced Then
                ObjCellStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
                With ObjCellStyle
                    .Font = New System.Drawing.Font(Me.Font, Drawing.FontStyle.Regular)
                    .BackColor = Color.FromArgb(234, 239, 247)
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    .WordWrap = True
                    .Border.Color = Color.FromArgb(152, 186, 230)
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                    Me.PivotStyles.SetProperty("FixedColumnHeaderStyleLine", GetType(String), .BuildString)
                End With
            Else
                ObjCellStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
                ObjCellStyle.ParseString(objStyle.Value)
            End If

            ' Data cells default to right-aligned text on white with a light gray border and,
            ' unlike the four header styles, leave word wrap unset.
            objStyle = MyPivotTable.PivotStyles.Item("DataStyle")
            blnProced = objStyle Is Nothing OrElse objStyle.Value Is Nothing OrElse String.IsNullOrEmpty(objStyle.Value)
            If blnProced Then
                ObjCellStyle = Me.Styles.Add("DataStyle")
                With ObjCellStyle
                    .Font = New System.Drawing.Font(Me.Font, Drawing.FontStyle.Regular)
                    .BackColor = Color.White
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    .Border.Color = Drawing.Color.LightGray
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                    Me.PivotStyles.SetProperty("DataStyle", GetType(String), .BuildString)
                End With
            Else
                ObjCellStyle = Me.Styles.Add("DataStyle")
                ObjCellStyle.ParseString(objStyle.Value)
            End If
        End Sub

        ''' <summary>
        ''' Used by the constructor and by ColorSchema. It delegates to the overload when the owner
        ''' resolves to a pivot table, otherwise it runs the same five-style routine against this
        ''' grid's own PivotStyles. Example: with no owner, the first call finds no usable entries
        ''' and stores five default strings, and a second call finds those strings and parses them
        ''' back into the same styles.
        ''' </summary>
        Protected Sub PrepareTableStyles()
            Dim objStyle As Cydalio.Olap.Data.PivotStyle
            Dim ObjCellStyle As C1.Win.C1FlexGrid.CellStyle
            Dim blnProced As Boolean

            ' Goes through the PivotTable property, so an owner derived more than one level below
            ' PivotTable falls through to the local styles.
            blnProced = Me.PivotTable IsNot Nothing
            If blnProced Then
                Me.PrepareTableStyles(Me.PivotTable)
                Return
            End If

            blnProced = Me.Styles.Item("FixedRowHeaderStyle") IsNot Nothing
            If blnProced Then Me.Styles.Remove("FixedRowHeaderStyle")
            blnProced = Me.Styles.Item("FixedColumnHeaderStyle") IsNot Nothing
            If blnProced Then Me.Styles.Remove("FixedColumnHeaderStyle")
            blnProced = Me.Styles.Item("DataStyle") IsNot Nothing
            If blnProced Then Me.Styles.Remove("DataStyle")
            blnProced = Me.Styles.Item("FixedRowHeaderStyleLine") IsNot Nothing
            If blnProced Then Me.Styles.Remove("FixedRowHeaderStyleLine")
            blnProced = Me.Styles.Item("FixedColumnHeaderStyleLine") IsNot Nothing
            If blnProced Then Me.Styles.Remove("FixedColumnHeaderStyleLine")

            objStyle = Nothing
            ObjCellStyle = Nothing

            ' Me.PivotStyles creates the collection on first use, so the first lookup runs against
            ' an empty collection and the check below sends each absent or empty entry to the
            ' defaults branch.
            objStyle = Me.PivotStyles.Item("FixedRowHeaderStyle")
            blnProced = objStyle Is Nothing OrElse objStyle.Value Is Nothing OrElse String.IsNullOrEmpty(objStyle.Value)
            If blnProced Then
                ObjCellStyle = Me.Styles.Add("FixedRowHeaderStyle")
                With ObjCellStyle
                    .Font = New System.Drawing.Font(Me.Font, Drawing.FontStyle.Regular)
                    .BackColor = SystemColors.ControlLight
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    .WordWrap = True
                    .Border.Color = Drawing.Color.DarkGray
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                    Me.PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), .BuildString)
                End With
            Else
                ObjCellStyle = Me.Styles.Add("FixedRowHeaderStyle")
                ObjCellStyle.ParseString(objStyle.Value)
            End If

            objStyle = Me.PivotStyles.Item("FixedRowHeaderStyleLine")
            blnProced = objStyle Is Nothing OrElse objStyle.Value Is Nothing OrElse String.IsNullOrEmpty(objStyle.Value)
            If blnProced Then
                ObjCellStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
                With ObjCellStyle
                    .Font = New System.Drawing.Font(Me.Font, Drawing.FontStyle.Regular)
                    .BackColor = Color.FromArgb(234, 239, 247)
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    .WordWrap = True
                    .Border.Color = Color.FromArgb(152, 186, 230)
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                    Me.PivotStyles.SetProperty("FixedRowHeaderStyleLine", GetType(String), .BuildString)
                End With
            Else
                ObjCellStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
                ObjCellStyle.ParseString(objStyle.Value)
            End If

            objStyle = Me.PivotStyles.Item("FixedColumnHeaderStyle")
            blnProced = objStyle Is Nothing OrElse objStyle.Value Is Nothing OrElse String.IsNullOrEmpty(objStyle.Value)
            If blnProced Then
                ObjCellStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                With ObjCellStyle
                    .Font = New System.Drawing.Font(Me.Font, Drawing.FontStyle.Regular)
                    .BackColor = SystemColors.ControlLight
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    .WordWrap = True
                    .Border.Color = Drawing.Color.DarkGray
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                    Me.PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), .BuildString)
                End With
            Else
                ObjCellStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                ObjCellStyle.ParseString(objStyle.Value)
            End If

            objStyle = Me.PivotStyles.Item("FixedColumnHeaderStyleLine")
            blnProced = objStyle Is Nothing OrElse objStyle.Value Is Nothing OrElse String.IsNullOrEmpty(objStyle.Value)
            If blnProced Then
                ObjCellStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
                With ObjCellStyle
                    .Font = New System.Drawing.Font(Me.Font, Drawing.FontStyle.Regular)
                    .BackColor = Color.FromArgb(234, 239, 247)
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    .WordWrap = True
                    .Border.Color = Color.FromArgb(152, 186, 230)
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                    Me.PivotStyles.SetProperty("FixedColumnHeaderStyleLine", GetType(String), .BuildString)
                End With
            Else
                ObjCellStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
                ObjCellStyle.ParseString(objStyle.Value)
            End If

            objStyle = Me.PivotStyles.Item("DataStyle")
            blnProced = objStyle Is Nothing OrElse objStyle.Value Is Nothing OrElse String.IsNullOrEmpty(objStyle.Value)
            If blnProced Then
                ObjCellStyle = Me.Styles.Add("DataStyle")
                With ObjCellStyle
                    .Font = New System.Drawing.Font(Me.Font, Drawing.FontStyle.Regular)
                    .BackColor = Color.White
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    .Border.Color = Drawing.Color.LightGray
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                    Me.PivotStyles.SetProperty("DataStyle", GetType(String), .BuildString)
                End With
            Else
                ObjCellStyle = Me.Styles.Add("DataStyle")
                ObjCellStyle.ParseString(objStyle.Value)
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Only delegates to GridCommon.ClearGrid; it doesn't call PrepareTableStyles or touch the
        ''' stored color schema itself.
        ''' </summary>
        Public Sub ResetMe()
            GridCommon.ClearGrid(Me)
        End Sub

#Region "Interface ColorSchema, PivotGraph"

        Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
            Get
                Return Me.mvarColorSchema
            End Get
            Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
                ' Equals on the enum lets an assignment of the current value return at once
                ' without rebuilding styles or reapplying the schema.
                Dim blnExecute As Boolean = Not Me.mvarColorSchema.Equals(MyValue)
                If Not blnExecute Then Return
                Me.mvarColorSchema = MyValue
                ' Same order as the constructor, with SetColorSchema added between rebuilding the
                ' named styles and adjusting the schema.
                Me.PrepareTableStyles()
                GridCommon.SetColorSchema(Me, Me)
                GridCommon.AdjustColorSchema(Me, Me)
            End Set
        End Property

        Public ReadOnly Property Owner() As Object
            Get
                Return mvarOwner
            End Get
        End Property

        ''' <summary>
        ''' Returns the owner only when its exact runtime type is PivotTable or its immediate base
        ''' type is. For example, an owner whose class derives from a subclass of PivotTable has
        ''' PivotTable two levels up and yields Nothing, as does an owner of any unrelated type.
        ''' </summary>
        Public ReadOnly Property PivotTable() As Cydalio.Win.OLAP.PivotTable
            Get
                ' Without this test, calling GetType on a Nothing owner would raise a
                ' NullReferenceException.
                If mvarOwner Is Nothing Then Return Nothing
                If mvarOwner.GetType Is GetType(Cydalio.Win.OLAP.PivotTable) Then
                    Return CType(mvarOwner, Cydalio.Win.OLAP.PivotTable)
                ElseIf mvarOwner.GetType.BaseType Is GetType(Cydalio.Win.OLAP.PivotTable) Then
                    Return mvarOwner
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Property Action() As Cydalio.Connectors.Olap.Action
            Get
                Return mvarAction
            End Get
            Set(ByVal MyValue As Cydalio.Connectors.Olap.Action)
                mvarAction = MyValue
            End Set
        End Property

        Public Property MaxRows() As Integer
            Get
                Return mvarMaxRows
            End Get
            Set(ByVal MyValue As Integer)
                mvarMaxRows = MyValue
            End Set
        End Property

        ''' <summary>
        ''' Auto-implemented, so it starts False until a caller sets it.
        ''' </summary>
        Public Property CanFireEvents() As Boolean Implements Cydalio.Solutions.IQuery.CanFireEvents
        Public Sub ChangeDataSource(ByVal MyDataSource As Cydalio.Solutions.DataSource) Implements Cydalio.Solutions.IQuery.ChangeDataSource
            'Se utiliza esta rutina como evento para cambiar el datasource
        End Sub
        Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements Cydalio.Solutions.IQuery.ChangeValue
            '.. se utiliza para cambiar parametros sin necesidad de ejecutar el query
        End Function
        Public ReadOnly Property CommandText() As String Implements Cydalio.Solutions.IQuery.CommandText
            Get
                Return String.Empty
            End Get
        End Property

        Public Sub ExecuteParameters() Implements Cydalio.Solutions.IQuery.ExecuteParameters
        End Sub
        ''' <summary>
        ''' Always False: this member can't be overridden, so it reports no running query whatever a
        ''' subclass does in ExecuteQuery.
        ''' </summary>
        Public ReadOnly Property IsExecuting() As Boolean Implements Cydalio.Solutions.IQuery.IsExecuting
            Get
                Return False
            End Get
        End Property
        Public ReadOnly Property PivotParameters() As Cydalio.Solutions.PivotParameters Implements Cydalio.Solutions.IQuery.PivotParameters
            Get
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property QueryDataSource() As Cydalio.Solutions.DataSource Implements Cydalio.Solutions.IQuery.QueryDataSource
            Get
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Always reports DrillThrough, for every subclass and owner.
        ''' </summary>
        Public ReadOnly Property QueryType() As Cydalio.Solutions.QueryTypeEnum Implements Cydalio.Solutions.IQuery.QueryType
            Get
                Return Cydalio.Solutions.QueryTypeEnum.DrillThrough
            End Get
        End Property
        ''' <summary>
        ''' Auto-implemented; this class stores whatever value is assigned and doesn't read it
        ''' anywhere.
        ''' </summary>
        Public Property QueryUsageMode() As Cydalio.Solutions.QueryUsageMode Implements Cydalio.Solutions.IQuery.QueryUsageMode
        ''' <summary>
        ''' Uses the parent's PanelID only when the parent's type is exactly SmartPanel. A missing
        ''' parent, another type or a subclass of SmartPanel jumps to exiting and returns the result
        ''' of GuidHelper.GetGUID instead.
        ''' </summary>
        Public ReadOnly Property PanelID() As String
            Get
                Dim blnResult As Boolean
                If Me.Parent Is Nothing Then GoTo exiting
                blnResult = Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel)
                If Not blnResult Then GoTo exiting
                Return CType(Me.Parent, Cydalio.Win.Controls.SmartPanel).PanelID
exiting:
                ' Reached only by the GoTo jumps above, because a SmartPanel parent returns before
                ' the label.
                Return GuidHelper.GetGUID(False, True)
            End Get
        End Property

        Public Sub PreparePivotGraphQuery(ByVal MyPanelID As String) Implements Cydalio.Olap.Data.IPivotGraph.PreparePivotGraphQuery

        End Sub
#End Region

        'Para esta tabla, el panelID representa el panel al cual se refiere.
        Public ReadOnly Property SourcePanelID() As String
            Get
                ' Like PivotTable, this accepts an owner that is exactly a PivotTable or a direct
                ' subclass of it. An owner of any other type yields String.Empty.
                Return If(Me.PivotTable IsNot Nothing, Me.PivotTable.PanelID, String.Empty)
            End Get
        End Property

    End Class

End Namespace
