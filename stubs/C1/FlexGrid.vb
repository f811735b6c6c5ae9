' Stand-in for the ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): a grid control written on a scrollable Windows Forms
' Control. It keeps rows, columns, fixed rows and columns, cell data, user data, images and named cell styles,
' paints them (merged cells, borders, alignment, owner draw), edits cells in a TextBox and raises its events.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Globalization

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None
        FixedSingle
        Fixed3D
        Light3D
        XpThemes
    End Enum
End Namespace

Namespace C1.Win.C1FlexGrid

    ' The look a grid is drawn in, as the grids set it.
    Public Enum VisualStyle
        Office2010Blue
    End Enum

    Public Enum AggregateEnum
        None
        Clear
        Sum
        Percent
        Count
        Average
        Max
        Min
    End Enum

    Public Enum AllowDraggingEnum
        None
        Columns
        Rows
        Both
    End Enum

    Public Enum AllowMergingEnum
        None
        Free
        RestrictRows
        RestrictCols
        RestrictAll
        Fixed
        Spill
        Nodes
        FixedOnly
        Custom
    End Enum

    Public Enum AllowResizingEnum
        None
        Columns
        Rows
        Both
        ColumnsUniform
        RowsUniform
        BothUniform
    End Enum

    Public Enum AllowSortingEnum
        None
        SingleColumn
        MultiColumn
        Free
    End Enum

    Public Enum BorderDirEnum
        Both
        Horizontal
        Vertical
        None
        All
    End Enum

    Public Enum BorderStyleEnum
        None
        Flat
        [Double]
        Raised
        Inset
        Groove
        Fillet
        Dotted
        Solid
        Dash
        Dot
        DashDot
        DashDotDot
        Light3D
        NotSet
        RaisedInside
        RaisedOutside
        SunkenInside
        ThickInside
        ThinInside
    End Enum

    <Flags>
    Public Enum ClearFlags
        Content = 1
        Style = 2
        UserData = 4
        All = 7
    End Enum

    <Flags>
    Public Enum DrawCellFlags
        Background = 1
        Border = 2
        Content = 4
        All = 7
    End Enum

    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum

    Public Enum FocusRectEnum
        None
        Light
        Heavy
        Solid
        Raised
        Inset
    End Enum

    Public Enum HighLightEnum
        Never
        Always
        WithFocus
    End Enum

    Public Enum ImageAlignEnum
        LeftTop
        LeftCenter
        LeftBottom
        CenterTop
        CenterCenter
        CenterBottom
        RightTop
        RightCenter
        RightBottom
        Scale
        Stretch
        Tile
        Hide
        TileStretch
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Cell
        CellRange
        Row
        RowRange
        Column
        ColumnRange
        ListBox
        MultiRange
    End Enum

    Public Enum ShowSortPositionEnum
        None
        Before
        After
    End Enum

    <Flags>
    Public Enum ShowThemedHeadersEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum

    <Flags>
    Public Enum StyleElementFlags
        None = 0
        Font = 1
        BackColor = 2
        ForeColor = 4
        Margins = 8
        Border = 16
        TextAlign = 32
        TextEffect = 64
        ImageAlign = 128
        ImageSpacing = 256
        Trimming = 512
        WordWrap = 1024
        Display = 2048
        Format = 4096
        EditMask = 8192
        ComboList = 16384
        ImageMap = 32768
        DataType = 65536
        DataMap = 131072
        TextDirection = 262144
        BackgroundImage = 524288
        All = 1048575
    End Enum

    Public Enum SubtotalPositionEnum
        AboveData
        BelowData
    End Enum

    Public Enum TextAlignEnum
        LeftTop
        LeftCenter
        LeftBottom
        CenterTop
        CenterCenter
        CenterBottom
        RightTop
        RightCenter
        RightBottom
        GeneralTop
        GeneralCenter
        GeneralBottom
    End Enum

    Public Enum TextDirectionEnum
        Normal
        Up
        Down
    End Enum

    Public Enum TextEffectEnum
        Flat
        Raised
        Inset
    End Enum

    <Flags>
    Public Enum TreeStyleFlags
        None = 0
        Lines = 1
        Symbols = 2
        ButtonBar = 4
        Leaf = 8
        Simple = 3
        Complete = 11
    End Enum

    Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    ''' <summary>The border of a cell style.</summary>
    Public Class CellBorder
        Private ReadOnly mStyle As CellStyle
        Friend Sub New(style As CellStyle)
            mStyle = style
        End Sub
        Public Property Style As BorderStyleEnum
            Get
                Return mStyle.GetValue("Border.Style", BorderStyleEnum.Flat)
            End Get
            Set(value As BorderStyleEnum)
                mStyle.SetValue("Border.Style", value)
            End Set
        End Property
        Public Property Color As Color
            Get
                Return mStyle.GetValue("Border.Color", SystemColors.ControlDark)
            End Get
            Set(value As Color)
                mStyle.SetValue("Border.Color", value)
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return mStyle.GetValue("Border.Width", 1)
            End Get
            Set(value As Integer)
                mStyle.SetValue("Border.Width", value)
            End Set
        End Property
        Public Property Direction As BorderDirEnum
            Get
                Return mStyle.GetValue("Border.Direction", BorderDirEnum.Both)
            End Get
            Set(value As BorderDirEnum)
                mStyle.SetValue("Border.Direction", value)
            End Set
        End Property
    End Class

    ''' <summary>A named set of display settings; what it doesn't set comes from its parent (the grid's Normal style).</summary>
    Public Class CellStyle
        Private ReadOnly mValues As New Dictionary(Of String, Object)
        Friend mParent As CellStyle
        Friend mGrid As C1FlexGridBase
        Private mName As String
        Public ReadOnly Property Border As CellBorder
        Public ReadOnly Property Borders As CellBorder
            Get
                Return Border
            End Get
        End Property
        Public Property UserData As Object

        Friend Sub New(name As String, parent As CellStyle, grid As C1FlexGridBase)
            mName = name
            mParent = parent
            mGrid = grid
            Border = New CellBorder(Me)
        End Sub

        Friend Function GetValue(Of T)(key As String, fallback As T) As T
            Dim v As Object = Nothing
            If mValues.TryGetValue(key, v) Then Return CType(v, T)
            If mParent IsNot Nothing Then Return mParent.GetValue(key, fallback)
            Return fallback
        End Function

        Public ReadOnly Property DefinedElements As StyleElementFlags
            Get
                Dim flags As StyleElementFlags = StyleElementFlags.None
                For Each key As String In mValues.Keys
                    If [Enum].IsDefined(GetType(StyleElementFlags), key.Split("."c)(0)) Then flags = flags Or CType([Enum].Parse(GetType(StyleElementFlags), key.Split("."c)(0)), StyleElementFlags)
                Next
                Return flags
            End Get
        End Property

        Friend Sub SetValue(key As String, value As Object)
            mValues(key) = value
            mGrid?.Repaint()
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property Parent As CellStyle
            Get
                Return mParent
            End Get
        End Property

        Public Property Font As Font
            Get
                Return If(GetValue(Of Font)("Font", Nothing), If(mGrid?.Font, SystemFonts.DefaultFont))
            End Get
            Set(value As Font)
                SetValue("Font", value)
            End Set
        End Property
        Public Property BackColor As Color
            Get
                Return GetValue("BackColor", SystemColors.Window)
            End Get
            Set(value As Color)
                SetValue("BackColor", value)
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return GetValue("ForeColor", SystemColors.WindowText)
            End Get
            Set(value As Color)
                SetValue("ForeColor", value)
            End Set
        End Property
        Public Property TextAlign As TextAlignEnum
            Get
                Return GetValue("TextAlign", TextAlignEnum.GeneralCenter)
            End Get
            Set(value As TextAlignEnum)
                SetValue("TextAlign", value)
            End Set
        End Property
        Public Property ImageAlign As ImageAlignEnum
            Get
                Return GetValue("ImageAlign", ImageAlignEnum.LeftCenter)
            End Get
            Set(value As ImageAlignEnum)
                SetValue("ImageAlign", value)
            End Set
        End Property
        Public Property TextEffect As TextEffectEnum
            Get
                Return GetValue("TextEffect", TextEffectEnum.Flat)
            End Get
            Set(value As TextEffectEnum)
                SetValue("TextEffect", value)
            End Set
        End Property
        Public Property TextDirection As TextDirectionEnum
            Get
                Return GetValue("TextDirection", TextDirectionEnum.Normal)
            End Get
            Set(value As TextDirectionEnum)
                SetValue("TextDirection", value)
            End Set
        End Property
        Public Property WordWrap As Boolean
            Get
                Return GetValue("WordWrap", False)
            End Get
            Set(value As Boolean)
                SetValue("WordWrap", value)
            End Set
        End Property
        Public Property Format As String
            Get
                Return GetValue("Format", "")
            End Get
            Set(value As String)
                SetValue("Format", value)
            End Set
        End Property
        Public Property DataType As Type
            Get
                Return GetValue(Of Type)("DataType", Nothing)
            End Get
            Set(value As Type)
                SetValue("DataType", value)
            End Set
        End Property
        Public Property BackgroundImage As Image
            Get
                Return GetValue(Of Image)("BackgroundImage", Nothing)
            End Get
            Set(value As Image)
                SetValue("BackgroundImage", value)
            End Set
        End Property
        Public Property BackgroundImageLayout As ImageAlignEnum
            Get
                Return GetValue("BackgroundImageLayout", ImageAlignEnum.Stretch)
            End Get
            Set(value As ImageAlignEnum)
                SetValue("BackgroundImageLayout", value)
            End Set
        End Property
        Public Property Margins As Padding
            Get
                Return GetValue("Margins", New Padding(1))
            End Get
            Set(value As Padding)
                SetValue("Margins", value)
            End Set
        End Property
        Public Property ComboList As String
            Get
                Return GetValue("ComboList", "")
            End Get
            Set(value As String)
                SetValue("ComboList", value)
            End Set
        End Property

        ''' <summary>The StringFormat that draws text with this style's alignment and wrapping.</summary>
        Public ReadOnly Property StringFormat As StringFormat
            Get
                Dim sf As New StringFormat()
                Dim a = TextAlign.ToString()
                sf.Alignment = If(a.StartsWith("Center"), StringAlignment.Center, If(a.StartsWith("Right"), StringAlignment.Far, StringAlignment.Near))
                sf.LineAlignment = If(a.EndsWith("Top"), StringAlignment.Near, If(a.EndsWith("Bottom"), StringAlignment.Far, StringAlignment.Center))
                If Not WordWrap Then sf.FormatFlags = StringFormatFlags.NoWrap
                sf.Trimming = StringTrimming.EllipsisCharacter
                Return sf
            End Get
        End Property

        ''' <summary>How many characters wide the style's values show: the format applied to a large number with
        ''' decimals (so "#,##0.00" gives 12), or 10 when the style has no number format.</summary>
        Public Function CalcImprovedTextSize() As Integer
            Dim f = Format
            If f = "" Then Return 10
            Try
                Return Math.Max(1, (123456789.12345).ToString(f, CultureInfo.CurrentCulture).Length)
            Catch ex As FormatException
                Return Math.Max(1, f.Length)
            End Try
        End Function

        ''' <summary>Copies every value that other sets into this style.</summary>
        Public Sub MergeWith(other As CellStyle)
            If other Is Nothing Then Return
            For Each kv In other.mValues
                mValues(kv.Key) = kv.Value
            Next
            mGrid?.Repaint()
        End Sub

        Public Sub Clear()
            mValues.Clear()
            mGrid?.Repaint()
        End Sub

        Public Sub Clear(flags As StyleElementFlags)
            If flags = StyleElementFlags.All Then
                Clear()
                Return
            End If
            For Each f As StyleElementFlags In [Enum].GetValues(GetType(StyleElementFlags))
                If f <> StyleElementFlags.None AndAlso f <> StyleElementFlags.All AndAlso (flags And f) = f Then
                    For Each k In mValues.Keys.Where(Function(x) x.Split("."c)(0) = f.ToString()).ToList()
                        mValues.Remove(k)
                    Next
                End If
            Next
        End Sub

        ''' <summary>The values this style sets, as "Key:Value;" pairs that ParseString reads back.</summary>
        Public Function BuildString() As String
            Return BuildString(StyleElementFlags.All)
        End Function

        Public Function BuildString(flags As StyleElementFlags) As String
            Dim sb As New System.Text.StringBuilder()
            For Each kv In mValues
                If kv.Value Is Nothing Then Continue For
                Dim text As String
                If TypeOf kv.Value Is Font Then
                    text = New FontConverter().ConvertToInvariantString(kv.Value)
                ElseIf TypeOf kv.Value Is Color Then
                    text = New ColorConverter().ConvertToInvariantString(kv.Value)
                ElseIf TypeOf kv.Value Is Type Then
                    text = DirectCast(kv.Value, Type).FullName
                ElseIf TypeOf kv.Value Is Padding Then
                    Dim p = DirectCast(kv.Value, Padding)
                    text = String.Format(CultureInfo.InvariantCulture, "{0},{1},{2},{3}", p.Left, p.Top, p.Right, p.Bottom)
                ElseIf TypeOf kv.Value Is Image Then
                    Continue For
                Else
                    text = Convert.ToString(kv.Value, CultureInfo.InvariantCulture)
                End If
                sb.Append(kv.Key).Append(":"c).Append(text.Replace(";", "\;")).Append(";"c)
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Sets the values written by BuildString.</summary>
        Public Function ParseString(s As String) As Boolean
            If String.IsNullOrEmpty(s) Then Return True
            For Each part In System.Text.RegularExpressions.Regex.Split(s, "(?<!\\);")
                Dim i = part.IndexOf(":"c)
                If i <= 0 Then Continue For
                Dim key = part.Substring(0, i).Trim()
                Dim text = part.Substring(i + 1).Replace("\;", ";")
                Try
                    mValues(key) = ParseValue(key, text)
                Catch ex As Exception
                    Return False
                End Try
            Next
            mGrid?.Repaint()
            Return True
        End Function

        Private Shared Function ParseValue(key As String, text As String) As Object
            Select Case key
                Case "Font" : Return New FontConverter().ConvertFromInvariantString(text)
                Case "BackColor", "ForeColor", "Border.Color" : Return New ColorConverter().ConvertFromInvariantString(text)
                Case "TextAlign" : Return [Enum].Parse(GetType(TextAlignEnum), text)
                Case "ImageAlign", "BackgroundImageLayout" : Return [Enum].Parse(GetType(ImageAlignEnum), text)
                Case "TextEffect" : Return [Enum].Parse(GetType(TextEffectEnum), text)
                Case "TextDirection" : Return [Enum].Parse(GetType(TextDirectionEnum), text)
                Case "Border.Style" : Return [Enum].Parse(GetType(BorderStyleEnum), text)
                Case "Border.Direction" : Return [Enum].Parse(GetType(BorderDirEnum), text)
                Case "Border.Width" : Return Integer.Parse(text, CultureInfo.InvariantCulture)
                Case "WordWrap" : Return Boolean.Parse(text)
                Case "DataType" : Return Type.GetType(text)
                Case "Margins"
                    Dim p = text.Split(","c).Select(Function(x) Integer.Parse(x, CultureInfo.InvariantCulture)).ToArray()
                    Return New Padding(p(0), p(1), p(2), p(3))
                Case Else : Return text
            End Select
        End Function

        ''' <summary>The text of a value as this style shows it (Format applied to numbers and dates).</summary>
        Friend Function FormatValue(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Dim f = Format
            If f <> "" AndAlso TypeOf value Is IFormattable Then Return DirectCast(value, IFormattable).ToString(f, CultureInfo.CurrentCulture)
            Return Convert.ToString(value, CultureInfo.CurrentCulture)
        End Function
    End Class

    ''' <summary>The grid's named styles; Normal, Fixed, Highlight... always exist.</summary>
    Public Class CellStyleCollection
        Implements IEnumerable
        Private ReadOnly mStyles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mOrder As New List(Of CellStyle)
        Private ReadOnly mGrid As C1FlexGridBase
        Public ReadOnly Property Normal As CellStyle

        Friend Sub New(grid As C1FlexGridBase)
            mGrid = grid
            Normal = New CellStyle("Normal", Nothing, grid)
            Normal.Border.Style = BorderStyleEnum.Flat
            Normal.Border.Color = Color.FromArgb(208, 215, 229)
            Store(Normal)
            Add("Alternate")
            Add("Fixed").BackColor = SystemColors.Control
            Fixed.Border.Color = SystemColors.ControlDark
            Add("Highlight").BackColor = SystemColors.Highlight
            Highlight.ForeColor = SystemColors.HighlightText
            Add("Focus")
            Add("Editor")
            Add("Search")
            Add("Frozen")
            Add("NewRow")
            Add("EmptyArea").BackColor = SystemColors.AppWorkspace
            Add("SelectedColumnHeader").BackColor = SystemColors.ControlLight
            Add("SelectedRowHeader").BackColor = SystemColors.ControlLight
            Add("Subtotal0").BackColor = SystemColors.ControlDark
            For i = 1 To 5
                Add("Subtotal" & i).BackColor = SystemColors.ControlLight
            Next
        End Sub

        Private Sub Store(s As CellStyle)
            mStyles(s.Name) = s
            mOrder.Add(s)
        End Sub

        Public Function Add(name As String) As CellStyle
            Return Add(name, Normal)
        End Function

        Public Function Add(name As String, basedOn As CellStyle) As CellStyle
            Dim existing As CellStyle = Nothing
            If mStyles.TryGetValue(name, existing) Then Return existing
            Dim s As New CellStyle(name, If(basedOn, Normal), mGrid)
            If basedOn IsNot Nothing AndAlso basedOn IsNot Normal Then s.MergeWith(basedOn)
            Store(s)
            Return s
        End Function

        Public Function Add(name As String, basedOn As String) As CellStyle
            Return Add(name, Me(basedOn))
        End Function

        Public Sub Remove(name As String)
            Dim s As CellStyle = Nothing
            If mStyles.TryGetValue(name, s) AndAlso s IsNot Normal Then
                mStyles.Remove(name)
                mOrder.Remove(s)
            End If
        End Sub

        Public Sub Remove(style As CellStyle)
            If style IsNot Nothing Then Remove(style.Name)
        End Sub

        Public Function Contains(name As String) As Boolean
            Return name IsNot Nothing AndAlso mStyles.ContainsKey(name)
        End Function

        Public Sub Clear()
            For Each s In mOrder.ToList()
                If Not IsBuiltIn(s.Name) Then Remove(s.Name)
            Next
        End Sub

        Public Sub ClearUnused()
            ' Removes every style that is not built in, including ones a cell, row or column still
            ' points to. The library's ClearUnused removes only the styles that nothing uses.
            Clear()
        End Sub

        Private Shared Function IsBuiltIn(name As String) As Boolean
            Return {"Normal", "Alternate", "Fixed", "Highlight", "Focus", "Editor", "Search", "Frozen", "NewRow", "EmptyArea", "SelectedColumnHeader", "SelectedRowHeader", "Subtotal0", "Subtotal1", "Subtotal2", "Subtotal3", "Subtotal4", "Subtotal5"}.Contains(name)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return mOrder.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                Return If(name IsNot Nothing AndAlso mStyles.TryGetValue(name, s), s, Nothing)
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As CellStyle
            Get
                Return mOrder(index)
            End Get
        End Property

        Public ReadOnly Property Fixed As CellStyle
            Get
                Return Me("Fixed")
            End Get
        End Property
        Public ReadOnly Property Highlight As CellStyle
            Get
                Return Me("Highlight")
            End Get
        End Property
        Public ReadOnly Property Focus As CellStyle
            Get
                Return Me("Focus")
            End Get
        End Property
        Public ReadOnly Property Alternate As CellStyle
            Get
                Return Me("Alternate")
            End Get
        End Property
        Public ReadOnly Property EmptyArea As CellStyle
            Get
                Return Me("EmptyArea")
            End Get
        End Property
        Public ReadOnly Property SelectedColumnHeader As CellStyle
            Get
                Return Me("SelectedColumnHeader")
            End Get
        End Property
        Public ReadOnly Property SelectedRowHeader As CellStyle
            Get
                Return Me("SelectedRowHeader")
            End Get
        End Property
        Public ReadOnly Property Editor As CellStyle
            Get
                Return Me("Editor")
            End Get
        End Property
        Public ReadOnly Property Frozen As CellStyle
            Get
                Return Me("Frozen")
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mOrder.GetEnumerator()
        End Function
    End Class

    ''' <summary>What rows and columns share: size, visibility, style, user data.</summary>
    Public MustInherit Class RowCol
        Friend mGrid As C1FlexGridBase
        Friend mStyle As CellStyle
        Friend mSize As Integer = -1
        Private mVisible As Boolean = True
        Public Property UserData As Object
        Public Property AllowMerging As Boolean
        Public Property AllowEditing As Boolean = True
        Public Property AllowResizing As Boolean = True
        Public Property AllowDragging As Boolean = True
        Public Property AllowSorting As Boolean = True
        Public Property Name As String
        ''' <summary>
        ''' Only stored here. A column's Caption does not appear in the fixed header row, whereas in
        ''' C1FlexGrid setting it writes the column's header text.
        ''' </summary>
        Public Property Caption As String
        Public Property DataType As Type
        Public Property ComboList As String
        Public Property ImageAlign As ImageAlignEnum
        Public Property Selected As Boolean
        Public MustOverride ReadOnly Property Index As Integer

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                mGrid?.OnLayoutChanged()
            End Set
        End Property

        Public Property Style As CellStyle
            Get
                Return mStyle
            End Get
            Set(value As CellStyle)
                mStyle = value
                mGrid?.Repaint()
            End Set
        End Property

        ''' <summary>The style of this row or column, created on first use.</summary>
        Public ReadOnly Property StyleNew As CellStyle
            Get
                If mStyle Is Nothing AndAlso mGrid IsNot Nothing Then mStyle = mGrid.Styles.Add("_rc" & Guid.NewGuid().ToString("N"))
                Return mStyle
            End Get
        End Property

        Public ReadOnly Property StyleDisplay As CellStyle
            Get
                Return If(mStyle, mGrid?.Styles.Normal)
            End Get
        End Property

        Public Property Format As String
            Get
                Return If(mStyle?.Format, "")
            End Get
            Set(value As String)
                StyleNew.Format = value
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return StyleDisplay.TextAlign
            End Get
            Set(value As TextAlignEnum)
                StyleNew.TextAlign = value
            End Set
        End Property
    End Class

    Public Class Node
        Private ReadOnly mRow As Row
        Friend Sub New(row As Row)
            mRow = row
        End Sub
        Public ReadOnly Property Row As Row
            Get
                Return mRow
            End Get
        End Property
        Public Property Level As Integer
            Get
                Return mRow.mLevel
            End Get
            Set(value As Integer)
                mRow.mLevel = value
            End Set
        End Property
        Public Property Collapsed As Boolean
            Get
                Return mRow.mCollapsed
            End Get
            Set(value As Boolean)
                mRow.mCollapsed = value
                mRow.mGrid?.ApplyTree()
            End Set
        End Property
        Public Property Expanded As Boolean
            Get
                Return Not Collapsed
            End Get
            Set(value As Boolean)
                Collapsed = Not value
            End Set
        End Property
        Public Property Data As Object
            Get
                Return mRow(mRow.mGrid.Tree.Column)
            End Get
            Set(value As Object)
                mRow(mRow.mGrid.Tree.Column) = value
            End Set
        End Property
    End Class

    Public Class Row
        Inherits RowCol
        Friend ReadOnly Cells As New List(Of Object)
        Friend ReadOnly CellStyles As New List(Of CellStyle)
        Friend ReadOnly CellUserData As New List(Of Object)
        Friend ReadOnly CellImages As New List(Of Image)
        Friend mIsNode As Boolean
        Friend mLevel As Integer
        Friend mCollapsed As Boolean
        Friend mTreeHidden As Boolean

        Friend Sub Resize(n As Integer)
            For Each l In New IList() {Cells, CellStyles, CellUserData, CellImages}
                While l.Count < n
                    l.Add(Nothing)
                End While
                While l.Count > n
                    l.RemoveAt(l.Count - 1)
                End While
            Next
        End Sub

        Public Overrides ReadOnly Property Index As Integer
            Get
                Return If(mGrid Is Nothing, -1, mGrid.Rows.IndexOf(Me))
            End Get
        End Property

        Default Public Property Item(col As Integer) As Object
            Get
                Return If(col >= 0 AndAlso col < Cells.Count, Cells(col), Nothing)
            End Get
            Set(value As Object)
                If col >= Cells.Count Then Resize(col + 1)
                Cells(col) = value
                mGrid?.Repaint()
            End Set
        End Property

        Default Public Property Item(colName As String) As Object
            Get
                Return Me(mGrid.Cols.IndexOf(colName))
            End Get
            Set(value As Object)
                Me(mGrid.Cols.IndexOf(colName)) = value
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return mSize
            End Get
            Set(value As Integer)
                mSize = value
                mGrid?.OnLayoutChanged()
            End Set
        End Property

        Public Property HeightDisplay As Integer
            Get
                If Not Visible OrElse mTreeHidden Then Return 0
                Return If(mSize >= 0, mSize, If(mGrid Is Nothing, 20, mGrid.Rows.DefaultSize))
            End Get
            Set(value As Integer)
                Height = value
            End Set
        End Property

        Public Property IsNode As Boolean
            Get
                Return mIsNode
            End Get
            Set(value As Boolean)
                mIsNode = value
            End Set
        End Property

        Friend mIsSubtotal As Boolean
        ''' <summary>True for a total row that Subtotal inserted.</summary>
        Public ReadOnly Property IsSubtotal As Boolean
            Get
                Return mIsSubtotal
            End Get
        End Property

        Public ReadOnly Property Node As Node
            Get
                Return If(mIsNode, New Node(Me), Nothing)
            End Get
        End Property
    End Class

    Public Class Column
        Inherits RowCol
        Public Overrides ReadOnly Property Index As Integer
            Get
                Return If(mGrid Is Nothing, -1, mGrid.Cols.IndexOf(Me))
            End Get
        End Property
        Public Property Width As Integer
            Get
                Return mSize
            End Get
            Set(value As Integer)
                mSize = value
                mGrid?.OnLayoutChanged()
            End Set
        End Property
        Public ReadOnly Property WidthDisplay As Integer
            Get
                If Not Visible Then Return 0
                Return If(mSize >= 0, mSize, If(mGrid Is Nothing, 75, mGrid.Cols.DefaultSize))
            End Get
        End Property
        Public Property Sort As SortFlags
    End Class

    ''' <summary>Rows or columns of the grid; setting Count adds or drops them at the end.</summary>
    Public MustInherit Class RowColCollection(Of T As {RowCol, New})
        Implements IEnumerable(Of T)
        Friend ReadOnly mItems As New List(Of T)
        Friend ReadOnly mGrid As C1FlexGridBase
        Private mFixed As Integer
        Private mDefaultSize As Integer
        Public Property Frozen As Integer

        Friend Sub New(grid As C1FlexGridBase, fixedCount As Integer, count As Integer, defaultSize As Integer)
            mGrid = grid
            mDefaultSize = defaultSize
            mFixed = fixedCount
            Me.Count = count
        End Sub

        Protected MustOverride Sub OnInserted(index As Integer)
        Protected MustOverride Sub OnRemoved(index As Integer)

        Public Property Count As Integer
            Get
                Return mItems.Count
            End Get
            Set(value As Integer)
                mGrid.BeginUpdate()
                While mItems.Count < value
                    Insert(mItems.Count)
                End While
                While mItems.Count > value
                    RemoveAt(mItems.Count - 1)
                End While
                mGrid.EndUpdate()
            End Set
        End Property

        Public Property Fixed As Integer
            Get
                Return mFixed
            End Get
            Set(value As Integer)
                mFixed = value
                If Count < value Then Count = value
                mGrid.OnLayoutChanged()
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return mDefaultSize
            End Get
            Set(value As Integer)
                mDefaultSize = value
                mGrid.OnLayoutChanged()
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return mItems(index)
            End Get
        End Property

        Public Function Add() As T
            Return Insert(mItems.Count)
        End Function

        Public Function Insert(index As Integer) As T
            Dim it As New T()
            it.mGrid = mGrid
            mItems.Insert(index, it)
            OnInserted(index)
            mGrid.OnLayoutChanged()
            Return it
        End Function

        Public Sub InsertRange(index As Integer, count As Integer)
            For i = 0 To count - 1
                Insert(index)
            Next
        End Sub

        Public Sub RemoveAt(index As Integer)
            mItems(index).mGrid = Nothing
            mItems.RemoveAt(index)
            OnRemoved(index)
            mGrid.OnLayoutChanged()
        End Sub

        Public Sub Remove(index As Integer)
            RemoveAt(index)
        End Sub

        Public Sub Remove(item As T)
            Dim i = mItems.IndexOf(item)
            If i >= 0 Then RemoveAt(i)
        End Sub

        Public Sub RemoveRange(index As Integer, count As Integer)
            For i = 1 To count
                RemoveAt(index)
            Next
        End Sub

        Public Function IndexOf(item As T) As Integer
            Return mItems.IndexOf(item)
        End Function

        Public Function Contains(item As T) As Boolean
            Return mItems.Contains(item)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return mItems.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mItems.GetEnumerator()
        End Function
    End Class

    Public Class RowCollection
        Inherits RowColCollection(Of Row)
        Friend Sub New(grid As C1FlexGridBase)
            MyBase.New(grid, 1, 0, 20)
        End Sub
        Protected Overrides Sub OnInserted(index As Integer)
            mItems(index).Resize(mGrid.Cols.Count)
        End Sub
        Protected Overrides Sub OnRemoved(index As Integer)
        End Sub
    End Class

    Public Class ColumnCollection
        Inherits RowColCollection(Of Column)
        Friend Sub New(grid As C1FlexGridBase)
            MyBase.New(grid, 1, 0, 75)
        End Sub
        Protected Overrides Sub OnInserted(index As Integer)
            If mGrid.Rows Is Nothing Then Return
            For Each r In mGrid.Rows
                r.Cells.Insert(index, Nothing)
                r.CellStyles.Insert(index, Nothing)
                r.CellUserData.Insert(index, Nothing)
                r.CellImages.Insert(index, Nothing)
            Next
        End Sub
        Protected Overrides Sub OnRemoved(index As Integer)
            For Each r In mGrid.Rows
                r.Cells.RemoveAt(index)
                r.CellStyles.RemoveAt(index)
                r.CellUserData.RemoveAt(index)
                r.CellImages.RemoveAt(index)
            Next
        End Sub
        Public Overloads Function IndexOf(name As String) As Integer
            For i = 0 To Count - 1
                If String.Equals(Me(i).Name, name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function
        Public Overloads Function Contains(name As String) As Boolean
            Return IndexOf(name) >= 0
        End Function
        Default Public Overloads ReadOnly Property Item(name As String) As Column
            Get
                Dim i = IndexOf(name)
                Return If(i < 0, Nothing, Me(i))
            End Get
        End Property
    End Class

    ''' <summary>A block of cells, from (r1, c1) to (r2, c2).</summary>
    Public Structure CellRange
        Public r1 As Integer
        Public c1 As Integer
        Public r2 As Integer
        Public c2 As Integer
        Friend mGrid As C1FlexGridBase

        Friend Sub New(grid As C1FlexGridBase, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            mGrid = grid
            r1 = row1
            c1 = col1
            r2 = row2
            c2 = col2
        End Sub

        Public ReadOnly Property TopRow As Integer
            Get
                Return Math.Min(r1, r2)
            End Get
        End Property
        Public ReadOnly Property BottomRow As Integer
            Get
                Return Math.Max(r1, r2)
            End Get
        End Property
        Public ReadOnly Property LeftCol As Integer
            Get
                Return Math.Min(c1, c2)
            End Get
        End Property
        Public ReadOnly Property RightCol As Integer
            Get
                Return Math.Max(c1, c2)
            End Get
        End Property
        Public ReadOnly Property IsValid As Boolean
            Get
                Return mGrid IsNot Nothing AndAlso TopRow >= 0 AndAlso LeftCol >= 0 AndAlso BottomRow < mGrid.Rows.Count AndAlso RightCol < mGrid.Cols.Count
            End Get
        End Property
        Public ReadOnly Property IsSingleCell As Boolean
            Get
                Return r1 = r2 AndAlso c1 = c2
            End Get
        End Property
        Public Function ContainsRow(row As Integer) As Boolean
            Return row >= TopRow AndAlso row <= BottomRow
        End Function
        Public Function ContainsCol(col As Integer) As Boolean
            Return col >= LeftCol AndAlso col <= RightCol
        End Function
        Public Function Contains(row As Integer, col As Integer) As Boolean
            Return row >= TopRow AndAlso row <= BottomRow AndAlso col >= LeftCol AndAlso col <= RightCol
        End Function
        Public Sub Normalize()
            Dim t = TopRow, b = BottomRow, l = LeftCol, r = RightCol
            r1 = t : r2 = b : c1 = l : c2 = r
        End Sub

        ''' <summary>The data of the first cell; setting it sets every cell of the range.</summary>
        Public Property Data As Object
            Get
                Return mGrid.GetData(r1, c1)
            End Get
            Set(value As Object)
                Dim g = mGrid
                ForEachCell(Sub(r, c) g.SetData(r, c, value))
            End Set
        End Property
        Public ReadOnly Property DataDisplay As String
            Get
                Return mGrid.GetDataDisplay(r1, c1)
            End Get
        End Property
        Public Property UserData As Object
            Get
                Return mGrid.GetUserData(r1, c1)
            End Get
            Set(value As Object)
                Dim g = mGrid
                ForEachCell(Sub(r, c) g.SetUserData(r, c, value))
            End Set
        End Property
        Public Property Image As Image
            Get
                Return mGrid.GetCellImage(r1, c1)
            End Get
            Set(value As Image)
                Dim g = mGrid
                ForEachCell(Sub(r, c) g.SetCellImage(r, c, value))
            End Set
        End Property
        Public Property Style As CellStyle
            Get
                Return mGrid.GetCellStyle(r1, c1)
            End Get
            Set(value As CellStyle)
                Dim g = mGrid
                ForEachCell(Sub(r, c) g.SetCellStyle(r, c, value))
            End Set
        End Property
        ''' <summary>The style of the range, created (and given to every cell) on first use.</summary>
        Public ReadOnly Property StyleNew As CellStyle
            Get
                Dim s = Style
                If s Is Nothing Then
                    s = mGrid.Styles.Add("_cr" & Guid.NewGuid().ToString("N"))
                    Style = s
                End If
                Return s
            End Get
        End Property
        Public ReadOnly Property StyleDisplay As CellStyle
            Get
                Return mGrid.GetCellStyleDisplay(r1, c1)
            End Get
        End Property
        Public Property Clip As String
            Get
                Dim g = mGrid
                Dim c1_ = LeftCol, c2_ = RightCol
                Return String.Join(vbCr, Enumerable.Range(TopRow, BottomRow - TopRow + 1).Select(Function(r) String.Join(vbTab, Enumerable.Range(c1_, c2_ - c1_ + 1).Select(Function(c) g.GetDataDisplay(r, c)))))
            End Get
            Set(value As String)
                Dim lines = value.Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
                For i = 0 To Math.Min(lines.Length, BottomRow - TopRow + 1) - 1
                    Dim cells = lines(i).Split(CChar(vbTab))
                    For j = 0 To Math.Min(cells.Length, RightCol - LeftCol + 1) - 1
                        mGrid.SetData(TopRow + i, LeftCol + j, cells(j))
                    Next
                Next
            End Set
        End Property
        Private Sub ForEachCell(action As Action(Of Integer, Integer))
            For r = TopRow To BottomRow
                For c = LeftCol To RightCol
                    action(r, c)
                Next
            Next
        End Sub
        Public Sub Clear(flags As ClearFlags)
            Dim g = mGrid
            ForEachCell(Sub(r, c) g.ClearCell(r, c, flags))
        End Sub
    End Structure

    Public Class RowColEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Sub New(row As Integer, col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    Public Delegate Sub RowColEventHandler(sender As Object, e As RowColEventArgs)

    Public Class RangeEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property NewRange As CellRange
        Public Sub New(newRange As CellRange)
            Me.NewRange = newRange
        End Sub
    End Class

    Public Delegate Sub RangeEventHandler(sender As Object, e As RangeEventArgs)

    Public Class SortColEventArgs
        Inherits RowColEventArgs
        Public Property Order As SortFlags
        Public Property Handled As Boolean
        Public Sub New(col As Integer, order As SortFlags)
            MyBase.New(-1, col)
            Me.Order = order
        End Sub
    End Class

    Public Delegate Sub SortColEventHandler(sender As Object, e As SortColEventArgs)

    ''' <summary>Handed to OwnerDrawCell: the handler may change Style and Text, paint itself and set Handled.</summary>
    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs
        Private ReadOnly mGrid As C1FlexGridBase
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As Rectangle
        Public Property Style As CellStyle
        Public Property Text As String
        Public Property Image As Image
        Public Property Handled As Boolean
        Friend Sub New(grid As C1FlexGridBase, g As Graphics, row As Integer, col As Integer, bounds As Rectangle, style As CellStyle, text As String, image As Image)
            mGrid = grid
            Graphics = g
            Me.Row = row
            Me.Col = col
            Me.Bounds = bounds
            Me.Style = style
            Me.Text = text
            Me.Image = image
        End Sub
        ''' <summary>Draws the given parts of the cell the standard way.</summary>
        Public Sub DrawCell(flags As DrawCellFlags)
            mGrid.PaintCell(Graphics, Bounds, Style, Text, Image, flags)
        End Sub
        Public Sub DrawCell()
            DrawCell(DrawCellFlags.All)
        End Sub
    End Class

    Public Delegate Sub OwnerDrawCellEventHandler(sender As Object, e As OwnerDrawCellEventArgs)

    ''' <summary>The outline tree of the grid (subtotal nodes in one column).</summary>
    Public Class GridTree
        Private ReadOnly mGrid As C1FlexGridBase
        Friend Sub New(grid As C1FlexGridBase)
            mGrid = grid
        End Sub
        Public Property Column As Integer = -1
        Public Property Style As TreeStyleFlags
        Public Property LineColor As Color = Color.Gray
        Public Property Indent As Integer = 12
        ''' <summary>Expands the nodes down to level and collapses the deeper ones.</summary>
        Public Sub Show(level As Integer)
            For Each r In mGrid.Rows
                If r.IsNode Then r.mCollapsed = r.mLevel >= level
            Next
            mGrid.ApplyTree()
        End Sub
    End Class

    Public Class HitTestInfo
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property X As Integer
        Public ReadOnly Property Y As Integer
        Friend Sub New(row As Integer, col As Integer, x As Integer, y As Integer)
            Me.Row = row
            Column = col
            Me.X = x
            Me.Y = y
        End Sub
    End Class

    ''' <summary>The grid: cells in rows and columns; the first Rows.Fixed rows and Cols.Fixed columns stay in place.</summary>
    Public Class C1FlexGridBase
        Inherits ScrollableControl
        Implements ISupportInitialize

        Public ReadOnly Property Styles As CellStyleCollection
        Public ReadOnly Property Cols As ColumnCollection
        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Tree As GridTree

        Public Event OwnerDrawCell As OwnerDrawCellEventHandler
        Public Event MouseEnterCell As RowColEventHandler
        Public Event MouseLeaveCell As RowColEventHandler
        Public Event BeforeEdit As RowColEventHandler
        Public Event StartEdit As RowColEventHandler
        Public Event CellChanged As RowColEventHandler
        Public Event BeforeSort As SortColEventHandler
        Public Event AfterSort As SortColEventHandler

        Private mRow As Integer = -1, mCol As Integer = -1, mRowSel As Integer = -1, mColSel As Integer = -1
        Private mUpdating As Integer
        Private mMouseRow As Integer = -1, mMouseCol As Integer = -1
        Private mEditor As TextBox
        Private mEditRow As Integer, mEditCol As Integer
        Private mResizeCol As Integer = -1, mResizeStart As Integer

        Public Sub New()
            DoubleBuffered = True
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
            AutoScroll = True
            BackColor = SystemColors.Window
            Styles = New CellStyleCollection(Me)
            Tree = New GridTree(Me)
            Cols = New ColumnCollection(Me)
            Rows = New RowCollection(Me)
            Cols.Count = 10
            Rows.Count = 50
        End Sub

        Public Property AllowMerging As AllowMergingEnum
        Public Property AllowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
        Public Property AllowResizing As AllowResizingEnum = AllowResizingEnum.Columns
        ''' <summary>
        ''' In this stub, nothing reads AllowDragging, AllowDelete, AllowAddNew, AllowFiltering,
        ''' AutoResize, ShowCursor, ShowCellLabels, ShowSortPosition, ShowThemedHeaders, Redraw,
        ''' SheetBorder or VisualStyle after they are set. The library acts on each of them; for
        ''' example, Redraw = False stops painting there, and AllowDragging lets columns be dragged.
        ''' </summary>
        Public Property AllowDragging As AllowDraggingEnum = AllowDraggingEnum.Columns
        Public Property AllowEditing As Boolean = True
        Public Property AllowDelete As Boolean
        Public Property AllowAddNew As Boolean
        Public Property AllowFiltering As Boolean
        Public Property AutoClipboard As Boolean
        Public Property AutoResize As Boolean
        Public Property ExtendLastCol As Boolean
        Public Property HighLight As HighLightEnum = HighLightEnum.Always
        Public Property FocusRect As FocusRectEnum = FocusRectEnum.Light
        Public Property SelectionMode As SelectionModeEnum
        Public Property DrawMode As DrawModeEnum
        Public Property ShowSortPosition As ShowSortPositionEnum
        Public Property ShowThemedHeaders As ShowThemedHeadersEnum
        Public Property ShowCursor As Boolean
        Public Property ShowCellLabels As Boolean
        Public Property SubtotalPosition As SubtotalPositionEnum = SubtotalPositionEnum.BelowData
        Public Property Redraw As Boolean = True
        Public Property SheetBorder As Color = SystemColors.ControlDark
        Public Property VisualStyle As VisualStyle

        Private mBorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.Fixed3D
        Public Shadows Property BorderStyle As Util.BaseControls.BorderStyleEnum
            Get
                Return mBorderStyle
            End Get
            Set(value As Util.BaseControls.BorderStyleEnum)
                mBorderStyle = value
                Repaint()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The designer's column layout: "columns,fixed columns,...,Columns:" - the counts are applied.</summary>
        Public Property ColumnInfo As String
            Get
                Return String.Format("{0},{1},0,0,0,100,Columns:", Cols.Count, Cols.Fixed)
            End Get
            Set(value As String)
                Dim parts = If(value, "").Split(","c)
                Dim count As Integer, fixedCount As Integer
                If parts.Length > 1 AndAlso Integer.TryParse(parts(0), count) AndAlso Integer.TryParse(parts(1), fixedCount) Then
                    Cols.Count = count
                    Cols.Fixed = fixedCount
                End If
            End Set
        End Property

        ''' <summary>Named styles as "Name{Key:Value;...}" blocks; each block sets (or adds) that style.</summary>
        Public Property StyleInfo As String
            Get
                Return String.Concat(Styles.Cast(Of CellStyle)().Select(Function(s) s.Name & "{" & s.BuildString() & "}" & vbTab))
            End Get
            Set(value As String)
                For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(If(value, ""), "(\w+)\{([^}]*)\}")
                    Styles.Add(m.Groups(1).Value).ParseString(m.Groups(2).Value)
                Next
            End Set
        End Property

        Public Sub BeginUpdate()
            mUpdating += 1
        End Sub

        Public Sub EndUpdate()
            mUpdating = Math.Max(0, mUpdating - 1)
            If mUpdating = 0 Then OnLayoutChanged()
        End Sub

        Friend Sub OnLayoutChanged()
            If mUpdating > 0 OrElse Rows Is Nothing OrElse Cols Is Nothing Then Return
            ' At least 1 in each direction: Mono's scroll bars take the extent less one as their maximum
            ' and throw when a grid with rows but no columns (or the reverse) asks for a scroll bar.
            AutoScrollMinSize = New Size(Math.Max(1, Cols.Sum(Function(c) c.WidthDisplay)), Math.Max(1, Rows.Sum(Function(r) r.HeightDisplay)))
            Repaint()
        End Sub

        ''' <summary>Repaints unless updates are suspended (BeginUpdate).</summary>
        Friend Sub Repaint()
            If mUpdating = 0 Then Invalidate()
        End Sub

        Private Sub CheckCell(row As Integer, col As Integer)
            If row < 0 OrElse row >= Rows.Count OrElse col < 0 OrElse col >= Cols.Count Then
                Throw New IndexOutOfRangeException(String.Format("Cell ({0}, {1}) is outside the grid ({2} x {3}).", row, col, Rows.Count, Cols.Count))
            End If
        End Sub

        ' ---- data ----

        Public Function SetData(row As Integer, col As Integer, value As Object) As Boolean
            Return SetData(row, col, value, True)
        End Function

        Public Function SetData(row As Integer, col As Integer, value As Object, coerce As Boolean) As Boolean
            CheckCell(row, col)
            Dim t = Cols(col).DataType
            If coerce AndAlso t IsNot Nothing AndAlso value IsNot Nothing AndAlso Not t.IsInstanceOfType(value) Then
                Try
                    value = Convert.ChangeType(value, t, CultureInfo.CurrentCulture)
                Catch ex As Exception
                    Return False
                End Try
            End If
            Rows(row).Cells(col) = value
            RaiseEvent CellChanged(Me, New RowColEventArgs(row, col))
            Repaint()
            Return True
        End Function

        Public Function SetData(row As Integer, colName As String, value As Object) As Boolean
            Return SetData(row, Cols.IndexOf(colName), value)
        End Function

        Public Function GetData(row As Integer, col As Integer) As Object
            CheckCell(row, col)
            Return Rows(row).Cells(col)
        End Function

        Public Function GetData(row As Integer, colName As String) As Object
            Return GetData(row, Cols.IndexOf(colName))
        End Function

        Public Function GetDataDisplay(row As Integer, col As Integer) As String
            Return GetCellStyleDisplay(row, col).FormatValue(GetData(row, col))
        End Function

        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(value As Object)
                SetData(row, col, value)
            End Set
        End Property

        Default Public Property Item(row As Integer, colName As String) As Object
            Get
                Return GetData(row, colName)
            End Get
            Set(value As Object)
                SetData(row, colName, value)
            End Set
        End Property

        Public Sub SetUserData(row As Integer, col As Integer, value As Object)
            CheckCell(row, col)
            Rows(row).CellUserData(col) = value
        End Sub

        Public Function GetUserData(row As Integer, col As Integer) As Object
            CheckCell(row, col)
            Return Rows(row).CellUserData(col)
        End Function

        Public Sub SetCellImage(row As Integer, col As Integer, image As Image)
            CheckCell(row, col)
            Rows(row).CellImages(col) = image
            Repaint()
        End Sub

        Public Function GetCellImage(row As Integer, col As Integer) As Image
            CheckCell(row, col)
            Return Rows(row).CellImages(col)
        End Function

        Public Sub SetCellStyle(row As Integer, col As Integer, style As CellStyle)
            CheckCell(row, col)
            Rows(row).CellStyles(col) = style
            Repaint()
        End Sub

        Public Sub SetCellStyle(row As Integer, col As Integer, styleName As String)
            SetCellStyle(row, col, Styles(styleName))
        End Sub

        Public Function GetCellStyle(row As Integer, col As Integer) As CellStyle
            CheckCell(row, col)
            Return Rows(row).CellStyles(col)
        End Function

        ''' <summary>The style a cell is drawn with: its own, else its row's, its column's, Fixed or Normal.</summary>
        Public Function GetCellStyleDisplay(row As Integer, col As Integer) As CellStyle
            ' The first style found is used on its own, and anything it leaves unset comes from
            ' Normal through its parent. A cell style on a fixed cell therefore loses Fixed's
            ' colours, and the Alternate style is never applied to alternating rows. The library
            ' merges the cell, row and column styles and gives alternating rows the Alternate
            ' style.
            Dim s = GetCellStyle(row, col)
            If s IsNot Nothing Then Return s
            If Rows(row).Style IsNot Nothing Then Return Rows(row).Style
            If Rows(row).IsNode Then Return If(Styles("Subtotal" & Math.Min(5, Rows(row).mLevel)), Styles.Normal)
            If row < Rows.Fixed OrElse col < Cols.Fixed Then Return Styles.Fixed
            Return If(Cols(col).Style, Styles.Normal)
        End Function

        Public Function GetCellRange(row As Integer, col As Integer) As CellRange
            Return New CellRange(Me, row, col, row, col)
        End Function

        Public Function GetCellRange(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        Friend Sub ClearCell(row As Integer, col As Integer, flags As ClearFlags)
            Dim r = Rows(row)
            If (flags And ClearFlags.Content) <> 0 Then r.Cells(col) = Nothing : r.CellImages(col) = Nothing
            If (flags And ClearFlags.Style) <> 0 Then r.CellStyles(col) = Nothing
            If (flags And ClearFlags.UserData) <> 0 Then r.CellUserData(col) = Nothing
        End Sub

        Public Sub Clear()
            Clear(ClearFlags.Content)
        End Sub

        Public Sub Clear(flags As ClearFlags)
            For r = 0 To Rows.Count - 1
                For c = 0 To Cols.Count - 1
                    ClearCell(r, c, flags)
                Next
            Next
            Repaint()
        End Sub

        Public Sub Clear(flags As ClearFlags, row As Integer, col As Integer)
            ClearCell(row, col, flags)
            Repaint()
        End Sub

        ''' <summary>Adds a row whose cells take the tab-separated items of the text.</summary>
        Public Function AddItem(item As String) As Row
            Dim r = Rows.Add()
            Dim parts = If(item, "").Split(CChar(vbTab))
            For c = 0 To Math.Min(parts.Length, Cols.Count) - 1
                r.Cells(c) = parts(c)
            Next
            Return r
        End Function

        Public Function AddItem(item As String, index As Integer) As Row
            Dim r = Rows.Insert(index)
            Dim parts = If(item, "").Split(CChar(vbTab))
            For c = 0 To Math.Min(parts.Length, Cols.Count) - 1
                r.Cells(c) = parts(c)
            Next
            Return r
        End Function

        Public Function AddItem(items As Object()) As Row
            Dim r = Rows.Add()
            For c = 0 To Math.Min(items.Length, Cols.Count) - 1
                r.Cells(c) = items(c)
            Next
            Return r
        End Function

        Public Sub RemoveItem(row As Integer)
            Rows.RemoveAt(row)
        End Sub

        Public Sub RemoveItem()
            Rows.RemoveAt(Rows.Count - 1)
        End Sub

        ' ---- selection ----

        Public Property Row As Integer
            Get
                Return mRow
            End Get
            Set(value As Integer)
                [Select](value, mCol)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return mCol
            End Get
            Set(value As Integer)
                [Select](mRow, value)
            End Set
        End Property

        Public Property ColSel As Integer
            Get
                Return mColSel
            End Get
            Set(value As Integer)
                [Select](mRow, mCol, mRowSel, value)
            End Set
        End Property

        Public Overridable ReadOnly Property Selection As CellRange
            Get
                Return New CellRange(Me, mRow, mCol, mRowSel, mColSel)
            End Get
        End Property

        Public Sub [Select](row As Integer, col As Integer)
            [Select](row, col, row, col)
        End Sub

        Public Sub [Select](range As CellRange)
            [Select](range.r1, range.c1, range.r2, range.c2)
        End Sub

        Public Sub [Select](row As Integer, col As Integer, rowSel As Integer, colSel As Integer)
            ' Default, CellRange and MultiRange all fall through unchanged, so the grid keeps a
            ' single range. MultiRange in the library lets the user select several separate ranges
            ' at once.
            Select Case SelectionMode
                Case SelectionModeEnum.Row, SelectionModeEnum.RowRange, SelectionModeEnum.ListBox
                    ' whole rows: the selection spans every scrollable column
                    If row >= 0 AndAlso Cols.Count > Cols.Fixed Then colSel = Cols.Count - 1 : If col < Cols.Fixed Then col = Cols.Fixed
                    If SelectionMode = SelectionModeEnum.Row Then rowSel = row
                Case SelectionModeEnum.Column, SelectionModeEnum.ColumnRange
                    If col >= 0 AndAlso Rows.Count > Rows.Fixed Then rowSel = Rows.Count - 1 : If row < Rows.Fixed Then row = Rows.Fixed
                    If SelectionMode = SelectionModeEnum.Column Then colSel = col
                Case SelectionModeEnum.Cell
                    rowSel = row : colSel = col
            End Select
            Dim newRange As New CellRange(Me, row, col, rowSel, colSel)
            mRow = row : mCol = col : mRowSel = rowSel : mColSel = colSel
            Repaint()
            ' Only the overridable hook runs. This stub raises no BeforeSelChange or
            ' AfterSelChange event, so a selection change can't be cancelled. The library raises
            ' both events around a selection change.
            OnAfterSelChange(New RangeEventArgs(newRange))
        End Sub

        ''' <summary>Called after the selection changed; subclasses follow the selection here.</summary>
        Protected Overridable Sub OnAfterSelChange(e As RangeEventArgs)
        End Sub

        ''' <summary>The form the grid is on.</summary>
        Public ReadOnly Property ParentForm As Form
            Get
                Return FindForm()
            End Get
        End Property

        Public ReadOnly Property PrintParameters As New GridPrintParameters(Me)

        Public ReadOnly Property MouseRow As Integer
            Get
                Return mMouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol As Integer
            Get
                Return mMouseCol
            End Get
        End Property

        ' ---- geometry ----

        Private Function RowTop(row As Integer) As Integer
            Dim y = 0
            For i = 0 To row - 1
                y += Rows(i).HeightDisplay
            Next
            If row >= Rows.Fixed + Rows.Frozen Then y += AutoScrollPosition.Y
            Return y
        End Function

        Private Function ColLeft(col As Integer) As Integer
            Dim x = 0
            For i = 0 To col - 1
                x += Cols(i).WidthDisplay
            Next
            If col >= Cols.Fixed + Cols.Frozen Then x += AutoScrollPosition.X
            Return x
        End Function

        Private Function ColWidth(col As Integer) As Integer
            Dim w = Cols(col).WidthDisplay
            If ExtendLastCol AndAlso col = Cols.Count - 1 Then
                Dim right = ColLeft(col) + w
                If right < ClientSize.Width Then w += ClientSize.Width - right
            End If
            Return w
        End Function

        Public Function GetCellRect(row As Integer, col As Integer) As Rectangle
            Return New Rectangle(ColLeft(col), RowTop(row), ColWidth(col), Rows(row).HeightDisplay)
        End Function

        ''' <summary>Scrolls the cell into view.</summary>
        Private Sub ShowCell(row As Integer, col As Integer)
            Dim rc = GetCellRect(row, col)
            Dim p = AutoScrollPosition
            Dim x = -p.X, y = -p.Y
            ' Scrolls only forward, down or right, when the cell ends past the client area, and
            ' ignores fixed and frozen sizes. The library's ShowCell also scrolls back to cells
            ' above or left of the view.
            If rc.Bottom > ClientSize.Height Then y += rc.Bottom - ClientSize.Height
            If rc.Right > ClientSize.Width Then x += rc.Right - ClientSize.Width
            AutoScrollPosition = New Point(x, y)
        End Sub

        ''' <summary>The cell at a point of the client area: (row, col), -1 where none.</summary>
        Public Function HitTest(x As Integer, y As Integer) As HitTestInfo
            Return New HitTestInfo(IndexAt(y, Rows.Count, Rows.Fixed + Rows.Frozen, AutoScrollPosition.Y, Function(i) Rows(i).HeightDisplay),
                                   IndexAt(x, Cols.Count, Cols.Fixed + Cols.Frozen, AutoScrollPosition.X, AddressOf ColWidth), x, y)
        End Function

        ''' <summary>The row or column covering a coordinate; the first frozen ones don't scroll. -1 where none.</summary>
        Private Shared Function IndexAt(pos As Integer, count As Integer, frozen As Integer, scroll As Integer, size As Func(Of Integer, Integer)) As Integer
            Dim start = 0
            For i = 0 To count - 1
                If i = frozen Then start += scroll
                Dim s = size(i)
                If s > 0 AndAlso pos >= start AndAlso pos < start + s Then Return i
                start += s
                If i >= frozen AndAlso start > pos Then Exit For
            Next
            Return -1
        End Function

        Public Function HitTest(p As Point) As HitTestInfo
            Return HitTest(p.X, p.Y)
        End Function

        Public Function HitTest() As HitTestInfo
            Dim p = PointToClient(Control.MousePosition)
            Return HitTest(p.X, p.Y)
        End Function

        ''' <summary>The merged block holding a cell: equal neighbouring texts merge along rows and columns that allow merging.</summary>
        Public Function GetMergedRange(row As Integer, col As Integer) As CellRange
            Return GetMergedRange(row, col, True)
        End Function

        Public Overridable Function GetMergedRange(row As Integer, col As Integer, clip As Boolean) As CellRange
            Dim rg As New CellRange(Me, row, col, row, col)
            If AllowMerging = AllowMergingEnum.None OrElse Not CanMerge(row, col) Then Return rg
            Dim text = GetDataDisplay(row, col)
            If text = "" Then Return rg
            If Rows(row).AllowMerging Then
                While rg.c1 > 0 AndAlso CanMerge(row, rg.c1 - 1) AndAlso GetDataDisplay(row, rg.c1 - 1) = text
                    rg.c1 -= 1
                End While
                While rg.c2 < Cols.Count - 1 AndAlso CanMerge(row, rg.c2 + 1) AndAlso GetDataDisplay(row, rg.c2 + 1) = text
                    rg.c2 += 1
                End While
            End If
            If rg.IsSingleCell AndAlso Cols(col).AllowMerging Then
                While rg.r1 > 0 AndAlso CanMerge(rg.r1 - 1, col) AndAlso GetDataDisplay(rg.r1 - 1, col) = text
                    rg.r1 -= 1
                End While
                While rg.r2 < Rows.Count - 1 AndAlso CanMerge(rg.r2 + 1, col) AndAlso GetDataDisplay(rg.r2 + 1, col) = text
                    rg.r2 += 1
                End While
            End If
            Return rg
        End Function

        Private Function CanMerge(row As Integer, col As Integer) As Boolean
            Select Case AllowMerging
                Case AllowMergingEnum.None : Return False
                Case AllowMergingEnum.Fixed, AllowMergingEnum.FixedOnly : Return row < Rows.Fixed OrElse col < Cols.Fixed
                ' Every mode other than None, Fixed and FixedOnly merges like Free here, including
                ' RestrictRows, RestrictCols, RestrictAll, Spill, Nodes and Custom. The library
                ' restricts merges for the Restrict modes, and with Spill it lets long text run
                ' into empty neighbours instead of merging equal cells.
                Case Else : Return True
            End Select
        End Function

        ' ---- painting ----

        Protected Overrides Sub OnScroll(se As ScrollEventArgs)
            MyBase.OnScroll(se)
            Repaint()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            g.Clear(Styles.EmptyArea.BackColor)
            ' scrollable cells first, then frozen columns, fixed rows and the corner on top
            PaintBlock(g, Rows.Fixed + Rows.Frozen, Rows.Count - 1, Cols.Fixed + Cols.Frozen, Cols.Count - 1)
            PaintBlock(g, Rows.Fixed + Rows.Frozen, Rows.Count - 1, 0, Cols.Fixed + Cols.Frozen - 1)
            PaintBlock(g, 0, Rows.Fixed + Rows.Frozen - 1, Cols.Fixed + Cols.Frozen, Cols.Count - 1)
            PaintBlock(g, 0, Rows.Fixed + Rows.Frozen - 1, 0, Cols.Fixed + Cols.Frozen - 1)
            ' Every border style except None is drawn as one flat solid line. The library draws
            ' Fixed3D, Light3D and XpThemes borders with their own 3D or themed look.
            If mBorderStyle <> Util.BaseControls.BorderStyleEnum.None Then ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub

        Private Sub PaintBlock(g As Graphics, row1 As Integer, row2 As Integer, col1 As Integer, col2 As Integer)
            Dim done As New HashSet(Of Long)
            If row1 >= Rows.Count OrElse col1 >= Cols.Count Then Return
            Dim top = RowTop(row1)
            Dim left0 = ColLeft(col1)
            For r = row1 To Math.Min(row2, Rows.Count - 1)
                Dim h = Rows(r).HeightDisplay
                top += h
                If h = 0 Then Continue For
                If top - h > ClientSize.Height Then Exit For
                If top < 0 Then Continue For
                Dim left = left0
                For c = col1 To Math.Min(col2, Cols.Count - 1)
                    Dim w = ColWidth(c)
                    left += w
                    If w = 0 Then Continue For
                    If left - w > ClientSize.Width Then Exit For
                    If left < 0 Then Continue For
                    Dim rg = GetMergedRange(r, c)
                    If Not done.Add(CLng(rg.r1) << 32 Or rg.c1) Then Continue For
                    Dim rect As Rectangle
                    If rg.IsSingleCell Then
                        rect = New Rectangle(left - w, top - h, w, h)
                    Else
                        Dim r2 = GetCellRect(rg.r2, rg.c2)
                        Dim r1 = GetCellRect(rg.r1, rg.c1)
                        rect = Rectangle.FromLTRB(r1.Left, r1.Top, r2.Right, r2.Bottom)
                    End If
                    DrawCellAt(g, rg.r1, rg.c1, rect)
                Next
            Next
        End Sub

        Private Function IsSelected(row As Integer, col As Integer) As Boolean
            If mRow < 0 OrElse HighLight = HighLightEnum.Never OrElse (HighLight = HighLightEnum.WithFocus AndAlso Not Focused) Then Return False
            If row < Rows.Fixed OrElse col < Cols.Fixed Then Return False
            If row = mRow AndAlso col = mCol AndAlso mRow = mRowSel AndAlso mCol = mColSel Then Return False
            Return Selection.Contains(row, col)
        End Function

        Private Sub DrawCellAt(g As Graphics, row As Integer, col As Integer, rect As Rectangle)
            Dim style = GetCellStyleDisplay(row, col)
            If IsSelected(row, col) Then
                ' Coloured before it joins the grid, so painting a selected cell asks no new paint.
                Dim hs As New CellStyle("", style, Nothing)
                hs.BackColor = Styles.Highlight.BackColor
                hs.ForeColor = Styles.Highlight.ForeColor
                hs.mGrid = Me
                style = hs
            End If
            Dim text = GetDataDisplay(row, col)
            ' Tree.Style, LineColor and Indent are ignored. A node shows two spaces per level and
            ' a "+ " or "- " prefix in its text. The library draws outline lines and
            ' expand/collapse symbols instead of changing the text.
            If Tree.Column = col AndAlso Rows(row).IsNode Then text = New String(" "c, Rows(row).mLevel * 2) & If(Rows(row).mCollapsed, "+ ", "- ") & text
            Dim img = GetCellImage(row, col)
            If DrawMode = DrawModeEnum.OwnerDraw Then
                Dim e As New OwnerDrawCellEventArgs(Me, g, row, col, rect, style, text, img)
                OnOwnerDrawCell(e)
                If e.Handled Then Return
                style = e.Style : text = e.Text : img = e.Image
            End If
            PaintCell(g, rect, style, text, img, DrawCellFlags.All)
            If row = mRow AndAlso col = mCol AndAlso FocusRect <> FocusRectEnum.None AndAlso Focused Then
                ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(rect, -1, -1))
            End If
        End Sub

        Protected Overridable Sub OnOwnerDrawCell(e As OwnerDrawCellEventArgs)
            RaiseEvent OwnerDrawCell(Me, e)
        End Sub

        ''' <summary>
        ''' Margins, TextEffect, TextDirection and Trimming from the style are not applied here. Any
        ''' border style other than None draws as a plain line along the bottom and right edges,
        ''' with All adding a full rectangle. The library renders raised and inset text, vertical
        ''' text, margins and the other border styles.
        ''' </summary>
        Friend Sub PaintCell(g As Graphics, rect As Rectangle, style As CellStyle, text As String, img As Image, flags As DrawCellFlags)
            If style Is Nothing Then style = Styles.Normal
            If (flags And DrawCellFlags.Background) <> 0 Then
                Using b As New SolidBrush(style.BackColor)
                    g.FillRectangle(b, rect)
                End Using
                ' The background image is always stretched over the cell, whatever
                ' BackgroundImageLayout says. The library lays it out as that setting asks.
                If style.BackgroundImage IsNot Nothing Then g.DrawImage(style.BackgroundImage, rect)
            End If
            If (flags And DrawCellFlags.Border) <> 0 AndAlso style.Border.Style <> BorderStyleEnum.None Then
                Using p As New Pen(style.Border.Color, Math.Max(1, style.Border.Width))
                    Dim d = style.Border.Direction
                    If d <> BorderDirEnum.Vertical AndAlso d <> BorderDirEnum.None Then g.DrawLine(p, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                    If d <> BorderDirEnum.Horizontal AndAlso d <> BorderDirEnum.None Then g.DrawLine(p, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
                    If d = BorderDirEnum.All Then g.DrawRectangle(p, rect.Left, rect.Top, rect.Width - 1, rect.Height - 1)
                End Using
            End If
            If (flags And DrawCellFlags.Content) = 0 Then Return
            Dim inner = Rectangle.Inflate(rect, -2, -1)
            If img IsNot Nothing AndAlso style.ImageAlign <> ImageAlignEnum.Hide Then
                Dim ir As Rectangle
                Select Case style.ImageAlign
                    ' Scale, Tile and TileStretch are all drawn as a plain stretch over the inner
                    ' rectangle. The library keeps the aspect ratio for Scale and repeats the
                    ' image for the tiling modes.
                    Case ImageAlignEnum.Stretch, ImageAlignEnum.TileStretch, ImageAlignEnum.Scale, ImageAlignEnum.Tile
                        ir = inner
                    Case Else
                        Dim a = style.ImageAlign.ToString()
                        Dim x = If(a.StartsWith("Left"), inner.Left, If(a.StartsWith("Right"), inner.Right - img.Width, inner.Left + (inner.Width - img.Width) \ 2))
                        Dim y = If(a.EndsWith("Top"), inner.Top, If(a.EndsWith("Bottom"), inner.Bottom - img.Height, inner.Top + (inner.Height - img.Height) \ 2))
                        ir = New Rectangle(x, y, Math.Min(img.Width, inner.Width), Math.Min(img.Height, inner.Height))
                        If a.StartsWith("Left") Then inner = Rectangle.FromLTRB(ir.Right + 2, inner.Top, inner.Right, inner.Bottom)
                End Select
                g.DrawImage(img, ir)
            End If
            If String.IsNullOrEmpty(text) Then Return
            Using sf = style.StringFormat
                If style.TextAlign.ToString().StartsWith("General") Then
                    sf.Alignment = If(IsNumeric(text), StringAlignment.Far, StringAlignment.Near)
                End If
                Using b As New SolidBrush(style.ForeColor)
                    C1.C1Preview.PrintedText.DrawText(g, text, style.Font, b, inner, sf)
                End Using
            End Using
        End Sub

        ' ---- sizing ----

        Public Sub AutoSizeCol(col As Integer)
            AutoSizeCol(col, 4)
        End Sub

        Public Sub AutoSizeCol(col As Integer, extraSpace As Integer)
            Dim w = 0
            Using g = CreateGraphics()
                For r = 0 To Rows.Count - 1
                    If Rows(r).HeightDisplay = 0 Then Continue For
                    Dim t = GetDataDisplay(r, col)
                    If t = "" Then Continue For
                    w = Math.Max(w, CInt(Math.Ceiling(g.MeasureString(t, GetCellStyleDisplay(r, col).Font).Width)))
                Next
            End Using
            If w > 0 Then Cols(col).Width = w + extraSpace
        End Sub

        Public Sub AutoSizeCols()
            For c = 0 To Cols.Count - 1
                AutoSizeCol(c)
            Next
        End Sub

        Public Sub AutoSizeCols(col1 As Integer, col2 As Integer, extraSpace As Integer)
            For c = col1 To col2
                AutoSizeCol(c, extraSpace)
            Next
        End Sub

        Public Sub AutoSizeRow(row As Integer)
            Dim h = 0
            Using g = CreateGraphics()
                For c = 0 To Cols.Count - 1
                    Dim s = GetCellStyleDisplay(row, c)
                    Dim t = GetDataDisplay(row, c)
                    If t = "" Then Continue For
                    Dim size = If(s.WordWrap, g.MeasureString(t, s.Font, Math.Max(1, Cols(c).WidthDisplay)), g.MeasureString(t, s.Font))
                    h = Math.Max(h, CInt(Math.Ceiling(size.Height)))
                Next
            End Using
            If h > 0 Then Rows(row).Height = h + 4
        End Sub

        Public Sub AutoSizeRows()
            For r = 0 To Rows.Count - 1
                AutoSizeRow(r)
            Next
        End Sub

        ' ---- sorting, subtotals and the tree ----

        ''' <summary>Sorts the scrollable rows on a column.</summary>
        Public Sub Sort(order As SortFlags, col As Integer)
            Sort(order, col, col)
        End Sub

        Public Sub Sort(order As SortFlags, col1 As Integer, col2 As Integer)
            Dim e As New SortColEventArgs(col1, order)
            RaiseEvent BeforeSort(Me, e)
            If e.Cancel Then Return
            Dim body = Rows.mItems.Skip(Rows.Fixed).ToList()
            Dim cmp As Comparison(Of Row) = Function(a, b)
                                                For c = col1 To col2
                                                    Dim x = CompareValues(a.Cells(c), b.Cells(c))
                                                    If x <> 0 Then Return If(order = SortFlags.Descending, -x, x)
                                                Next
                                                Return 0
                                            End Function
            Dim sorted = body.OrderBy(Function(r) r, Comparer(Of Row).Create(cmp)).ToList()
            Rows.mItems.RemoveRange(Rows.Fixed, body.Count)
            Rows.mItems.AddRange(sorted)
            Cols(col1).Sort = order
            Repaint()
            RaiseEvent AfterSort(Me, e)
        End Sub

        Private Shared Function CompareValues(a As Object, b As Object) As Integer
            If a Is Nothing OrElse TypeOf a Is DBNull Then Return If(b Is Nothing OrElse TypeOf b Is DBNull, 0, -1)
            If b Is Nothing OrElse TypeOf b Is DBNull Then Return 1
            If IsNumeric(a) AndAlso IsNumeric(b) Then Return CDbl(a).CompareTo(CDbl(b))
            If TypeOf a Is IComparable AndAlso a.GetType() Is b.GetType() Then Return DirectCast(a, IComparable).CompareTo(b)
            Return String.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture)
        End Function

        ''' <summary>Inserts a total row (a tree node of the level) for each group of equal values in column groupOn, captioned (the row's Caption and its groupOn cell) with the caption given; a group whose total row of that level an earlier call made (a total of another column) gets this column's total in that row.</summary>
        Public Sub Subtotal(aggregate As AggregateEnum, level As Integer, groupOn As Integer, totalOn As Integer, caption As String)
            Subtotal(aggregate, level, groupOn, groupOn, totalOn, caption)
        End Sub

        Public Sub Subtotal(aggregate As AggregateEnum, level As Integer, groupFrom As Integer, groupTo As Integer, totalOn As Integer, caption As String)
            If aggregate = AggregateEnum.Clear Then
                For i = Rows.Count - 1 To Rows.Fixed Step -1
                    If Rows(i).IsNode Then Rows.RemoveAt(i)
                Next
                Return
            End If
            BeginUpdate()
            Dim r = Rows.Fixed
            While r < Rows.Count
                If Rows(r).IsNode Then r += 1 : Continue While
                Dim first = r
                Dim key = GroupKey(r, groupFrom, groupTo)
                Dim values As New List(Of Double)
                While r < Rows.Count AndAlso (Rows(r).IsNode AndAlso Rows(r).mLevel > level OrElse Not Rows(r).IsNode AndAlso GroupKey(r, groupFrom, groupTo) = key)
                    If Not Rows(r).IsNode AndAlso IsNumeric(Rows(r).Cells(totalOn)) Then values.Add(CDbl(Rows(r).Cells(totalOn)))
                    r += 1
                End While
                Dim text = If(caption Is Nothing, key, String.Format(caption, key))
                Dim prev = If(SubtotalPosition = SubtotalPositionEnum.AboveData, first - 1, r)
                While SubtotalPosition = SubtotalPositionEnum.AboveData AndAlso prev >= Rows.Fixed AndAlso Rows(prev).IsNode AndAlso Rows(prev).mLevel > level
                    prev -= 1
                End While
                If prev >= Rows.Fixed AndAlso prev < Rows.Count AndAlso Rows(prev).mIsSubtotal AndAlso Rows(prev).mLevel = level AndAlso Equals(Rows(prev).Cells(groupFrom), text) Then
                    Rows(prev).Cells(totalOn) = AggregateOf(aggregate, values)
                    If prev = r Then r += 1
                    Continue While
                End If
                Dim at = If(SubtotalPosition = SubtotalPositionEnum.AboveData, first, r)
                Dim node = Rows.Insert(at)
                node.mIsNode = True
                node.mIsSubtotal = True
                node.mLevel = level
                node.Cells(groupFrom) = text
                node.Caption = text
                node.Cells(totalOn) = AggregateOf(aggregate, values)
                r += 1
            End While
            EndUpdate()
        End Sub

        Private Function GroupKey(row As Integer, col1 As Integer, col2 As Integer) As String
            Return String.Join(vbTab, Enumerable.Range(col1, col2 - col1 + 1).Select(Function(c) GetDataDisplay(row, c)))
        End Function

        Private Shared Function AggregateOf(kind As AggregateEnum, v As List(Of Double)) As Object
            Select Case kind
                Case AggregateEnum.Count : Return v.Count
                Case AggregateEnum.Average : Return If(v.Count = 0, 0, v.Average())
                Case AggregateEnum.Max : Return If(v.Count = 0, 0, v.Max())
                Case AggregateEnum.Min : Return If(v.Count = 0, 0, v.Min())
                ' Percent, and any kind not listed above, yields the plain sum of the group in
                ' this stub. In the library, Percent gives the group's share of the grand total.
                Case Else : Return v.Sum()
            End Select
        End Function

        ''' <summary>Hides the rows under collapsed nodes.</summary>
        Friend Sub ApplyTree()
            Dim hideBelow = Integer.MaxValue
            Dim above = SubtotalPosition = SubtotalPositionEnum.AboveData
            For Each r In Rows
                If r.IsNode Then
                    If r.mLevel <= hideBelow Then hideBelow = Integer.MaxValue
                    r.mTreeHidden = hideBelow <> Integer.MaxValue
                    If above AndAlso r.mCollapsed AndAlso Not r.mTreeHidden Then hideBelow = r.mLevel
                Else
                    r.mTreeHidden = hideBelow <> Integer.MaxValue
                End If
            Next
            OnLayoutChanged()
        End Sub

        ' ---- mouse, keys and editing ----

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If mResizeCol >= 0 Then
                Cols(mResizeCol).Width = Math.Max(4, Cols(mResizeCol).WidthDisplay + e.X - mResizeStart)
                mResizeStart = e.X
            End If
            Dim hit = HitTest(e.X, e.Y)
            If hit.Row <> mMouseRow OrElse hit.Column <> mMouseCol Then
                If mMouseRow >= 0 AndAlso mMouseCol >= 0 Then RaiseEvent MouseLeaveCell(Me, New RowColEventArgs(mMouseRow, mMouseCol))
                mMouseRow = hit.Row : mMouseCol = hit.Column
                If mMouseRow >= 0 AndAlso mMouseCol >= 0 Then RaiseEvent MouseEnterCell(Me, New RowColEventArgs(mMouseRow, mMouseCol))
            End If
            Cursor = If(mResizeCol >= 0 OrElse NearColumnEdge(e) >= 0, Cursors.VSplit, Cursors.Default)
            MyBase.OnMouseMove(e)
        End Sub

        Private Function NearColumnEdge(e As MouseEventArgs) As Integer
            ' Any AllowResizing value except None, including Rows and RowsUniform, lets column
            ' edges in the fixed rows be dragged. Row edges and each column's own AllowResizing
            ' are never checked. The library limits resizing to the directions the setting names
            ' and honours the per-row and per-column flags.
            If AllowResizing = AllowResizingEnum.None OrElse Rows.Fixed = 0 OrElse e.Y >= RowTop(Rows.Fixed) Then Return -1
            For c = 0 To Cols.Count - 1
                If Cols(c).WidthDisplay > 0 AndAlso Math.Abs(ColLeft(c) + ColWidth(c) - e.X) <= 2 Then Return c
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            If mMouseRow >= 0 AndAlso mMouseCol >= 0 Then RaiseEvent MouseLeaveCell(Me, New RowColEventArgs(mMouseRow, mMouseCol))
            mMouseRow = -1 : mMouseCol = -1
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            EndEdit()
            Dim edge = NearColumnEdge(e)
            If edge >= 0 AndAlso e.Button = MouseButtons.Left Then
                mResizeCol = edge : mResizeStart = e.X
            Else
                Dim hit = HitTest(e.X, e.Y)
                If hit.Row >= 0 AndAlso hit.Column >= 0 Then
                    If Rows(hit.Row).IsNode AndAlso hit.Column = Tree.Column Then
                        Dim n = Rows(hit.Row).Node
                        n.Collapsed = Not n.Collapsed
                    End If
                    ' Any left click in a fixed row sorts when the grid's AllowSorting is not
                    ' None. The column's own AllowSorting is not checked, and MultiColumn sorts
                    ' one column like SingleColumn. The library skips columns whose AllowSorting
                    ' is False.
                    If hit.Row < Rows.Fixed AndAlso hit.Column >= Cols.Fixed AndAlso AllowSorting <> AllowSortingEnum.None AndAlso e.Button = MouseButtons.Left Then
                        Sort(If(Cols(hit.Column).Sort = SortFlags.Ascending, SortFlags.Descending, SortFlags.Ascending), hit.Column)
                    ElseIf hit.Row >= Rows.Fixed AndAlso hit.Column >= Cols.Fixed Then
                        If (ModifierKeys And Keys.Shift) <> 0 AndAlso mRow >= 0 Then
                            [Select](mRow, mCol, hit.Row, hit.Column)
                        Else
                            [Select](hit.Row, hit.Column)
                        End If
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            mResizeCol = -1
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            If mRow >= Rows.Fixed AndAlso mCol >= Cols.Fixed Then StartEditing()
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse mRow < 0 Then Return
            Dim r = mRow, c = mCol
            ' Only the arrows, F2, Enter and Ctrl+C are handled. Typing a character does not start
            ' editing, and Tab, Home, End and the page keys do nothing. With AutoClipboard, the
            ' library also handles cut, paste and Delete, and it starts editing on typed
            ' characters.
            Select Case e.KeyCode
                Case Keys.Up : r = Math.Max(Rows.Fixed, r - 1)
                Case Keys.Down : r = Math.Min(Rows.Count - 1, r + 1)
                Case Keys.Left : c = Math.Max(Cols.Fixed, c - 1)
                Case Keys.Right : c = Math.Min(Cols.Count - 1, c + 1)
                Case Keys.F2, Keys.Enter
                    StartEditing()
                    Return
                Case Keys.C
                    If e.Control AndAlso AutoClipboard Then Clipboard.SetText(Selection.Clip)
                    Return
                Case Else : Return
            End Select
            If e.Shift Then [Select](mRow, mCol, r, c) Else [Select](r, c)
            ShowCell(r, c)
            e.Handled = True
        End Sub

        ''' <summary>Opens the cell editor on the current cell when editing is allowed and BeforeEdit doesn't cancel.</summary>
        Public Function StartEditing() As Boolean
            Return StartEditing(mRow, mCol)
        End Function

        Public Function StartEditing(row As Integer, col As Integer) As Boolean
            If Not AllowEditing OrElse Not Cols(col).AllowEditing OrElse Not Rows(row).AllowEditing Then Return False
            Dim e As New RowColEventArgs(row, col)
            RaiseEvent BeforeEdit(Me, e)
            If e.Cancel Then Return False
            mEditRow = row : mEditCol = col
            If mEditor Is Nothing Then
                ' A plain borderless TextBox is the only editor. A ComboList on the style or
                ' column does not turn it into a drop-down list, as it does in the library. Escape
                ' hides the box without writing its text back.
                mEditor = New TextBox() With {.BorderStyle = System.Windows.Forms.BorderStyle.None, .Visible = False}
                AddHandler mEditor.KeyDown, Sub(s, k)
                                                If k.KeyCode = Keys.Enter Then EndEdit() : k.Handled = True
                                                If k.KeyCode = Keys.Escape Then mEditor.Visible = False : Focus()
                                            End Sub
                AddHandler mEditor.LostFocus, Sub(s, a) EndEdit()
                Controls.Add(mEditor)
            End If
            mEditor.Bounds = Rectangle.Inflate(GetCellRect(row, col), -1, -1)
            mEditor.Font = GetCellStyleDisplay(row, col).Font
            mEditor.Text = GetDataDisplay(row, col)
            mEditor.Visible = True
            mEditor.Focus()
            RaiseEvent StartEdit(Me, New RowColEventArgs(row, col))
            Return True
        End Function

        Public ReadOnly Property Editor As Control
            Get
                Return If(mEditor IsNot Nothing AndAlso mEditor.Visible, mEditor, Nothing)
            End Get
        End Property

        Public Function FinishEditing() As Boolean
            EndEdit()
            Return True
        End Function

        ''' <summary>Commits the open editor: the cell takes its text.</summary>
        Private Sub EndEdit()
            If mEditor Is Nothing OrElse Not mEditor.Visible Then Return
            mEditor.Visible = False
            ' The text is written through SetData, so only CellChanged is raised, and a text that
            ' fails DataType conversion is dropped silently. The library raises ValidateEdit and
            ' AfterEdit around committing an edit.
            SetData(mEditRow, mEditCol, mEditor.Text)
            Focus()
        End Sub
    End Class

    Public Class C1FlexGrid
        Inherits C1FlexGridBase
    End Class

End Namespace
