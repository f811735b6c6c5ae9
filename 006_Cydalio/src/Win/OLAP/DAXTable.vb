' A grid control base that shows the rows returned for a DAX command and keeps the grid's named
' cell styles in step with a collection of pivot style strings stored in a query's XML.
' Construction clears the grid, can load style strings from a DAXQuery's style node, and then
' builds five named cell styles, each from its stored string or from built-in defaults that are
' written back into the collection. When the database object raises OnShowResults, the grid is
' cleared, the styles are rebuilt and a SqlDataReader's schema and records are copied in.
' SaveQuery writes the command and every style string back into the DAXQuery XML and saves the
' solution file. Tooltip, license and event members pass through to the hosting form when that
' form implements the matching interface.
Imports System.Xml
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports PowerPanels.DBServers

Namespace Win.OLAP
''' <summary>
''' Derived classes supply query execution and localization. The base owns grid setup, style
''' handling, result display and persistence.
''' </summary>
Public MustInherit Class DAXTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements IColorSchema, IQuery, IPivotStyle, ILicense, ILocalization, ISuperToolTip

    ''' <summary>
    ''' Command text returned by CommandText and copied into DAXQuery.DAXCommand by SaveQuery; it
    ''' starts empty and is replaced only through ReCreate.
    ''' </summary>
    Protected mvarDAXCommand As String

    Public ImageList16 As ImageList
    Public ImageList32 As ImageList
    ''' <summary>
    ''' Backing store for PivotStyles, created lazily by that property; read it through the
    ''' property, because the field itself can still be Nothing.
    ''' </summary>
    Protected mvarPivotStyles As PivotStyles
    Private mvarIsBusy As Boolean
    ''' <summary>
    ''' Setting this switches the control's cursor, to the wait cursor while True and back to the
    ''' default cursor when False.
    ''' </summary>
    Public Property IsBusy() As Boolean
        Get
            Return mvarIsBusy
        End Get
        Set(ByVal value As Boolean)
            mvarIsBusy = value
            If mvarIsBusy Then
                Me.Cursor = Cursors.WaitCursor
            Else
                Me.Cursor = Cursors.Default
            End If
        End Set
    End Property

    ''' <summary>
    ''' Public auto-property despite its field-style prefix; both constructors set it to DAXTable,
    ''' and QueryUsageMode reads and writes it.
    ''' </summary>
    Public Property mvarUsageMode As QueryUsageMode

    ''' <summary>
    ''' Declared WithEvents so that mvarDBDatabase_OnShowResults is attached to whatever instance is
    ''' assigned here; assigning Nothing, as ReCreate does, detaches the handler.
    ''' </summary>
    Protected WithEvents mvarDBDatabase As DBDatabase
    Protected mvarDataSource As DataSource
    Protected mvarPivotParameters As PivotParameters
    ''' <summary>
    ''' Backing value for CanFireEvents; both constructors set it to True as their final step.
    ''' </summary>
    Protected mvarCanFireEvents As Boolean
    Protected mvarColorSchema As ColorSchemaEnum

    Public MustOverride Property Languages() As LanguageEnum Implements ILocalization.Languages
    Public MustOverride Sub ResetLanguage() Implements ILocalization.ResetLanguage

    Public MustOverride Sub ExecuteQuery() Implements IQuery.ExecuteQuery
    Public MustOverride Sub ExecuteQuery(ByVal MyMdxCommand As String)

    ''' <summary>
    ''' Grid setup runs in a fixed order: the grid is emptied first, then behaviour and colours are
    ''' set, and only then are the named styles built. With no stored strings, PrepareTableStyles
    ''' falls back to the defaults for all five styles.
    ''' </summary>
    Protected Sub New()

        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.DrawMode = DrawModeEnum.OwnerDraw

        ClearGrid()

        mvarDAXCommand = String.Empty

        Me.AllowFiltering = True
        Me.AllowSorting = AllowSortingEnum.SingleColumn
        Me.AllowAddNew = False
        Me.AllowDelete = False
        Me.AllowDrop = True

        Me.HighLight = HighLightEnum.Always
        Me.Styles.EmptyArea.BackColor = Color.FromArgb(234, 241, 250)
        Me.Styles.Highlight.Clear()
        ' Alpha 180 over the system GradientInactiveCaption colour gives a partly transparent
        ' highlight, so cell backgrounds still show through the selection.
        Me.Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.GradientInactiveCaption)
        Me.Styles.Highlight.ForeColor = Color.Black
        Me.SelectionMode = SelectionModeEnum.Default
        mvarUsageMode = QueryUsageMode.DAXTable

        PrepareTableStyles()

        mvarCanFireEvents = True

    End Sub

    ''' <summary>
    ''' Same setup as the parameterless constructor, with one extra step: style strings are loaded
    ''' from the query before PrepareTableStyles runs, so valid stored strings win over the built-in
    ''' defaults. Swapping the two calls would build the grid styles from defaults.
    ''' </summary>
    Protected Sub New(ByVal MySource As DAXQuery)

        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.DrawMode = DrawModeEnum.OwnerDraw

        ClearGrid()

        mvarDAXCommand = String.Empty

        Me.AllowFiltering = True
        Me.AllowSorting = AllowSortingEnum.SingleColumn
        Me.AllowAddNew = False
        Me.AllowDelete = False
        Me.AllowDrop = True

        Me.HighLight = HighLightEnum.Always
        Me.Styles.EmptyArea.BackColor = Color.FromArgb(234, 241, 250)
        Me.Styles.Highlight.Clear()
        Me.Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.GradientInactiveCaption)
        Me.Styles.Highlight.ForeColor = Color.Black
        Me.SelectionMode = SelectionModeEnum.Default
        mvarUsageMode = QueryUsageMode.DAXTable

        ' Must come before PrepareTableStyles, which reads the collection this call fills.
        Me.ParsePivotStyles(MySource)

        PrepareTableStyles()

        mvarCanFireEvents = True

    End Sub

    ''' <summary>
    ''' Only stores the new source and command and drops the database reference, which also detaches
    ''' its OnShowResults handler. Nothing is re-run or redrawn here.
    ''' </summary>
    Protected Overridable Sub ReCreate(ByVal MyDataSource As DataSource, ByVal MySQL As String)

        mvarDataSource = MyDataSource
        mvarDAXCommand = MySQL
        mvarDBDatabase = Nothing

    End Sub

    ''' <summary>
    ''' Sets the row and column counts and the fixed counts to zero and clears all content and
    ''' styling inside one BeginUpdate/EndUpdate pair, leaving a completely empty grid.
    ''' </summary>
    Private Sub ClearGrid()

        Try

            Me.BeginUpdate()

            Me.Rows.Count = 0
            Me.Rows.Fixed = 0
            Me.Cols.Count = 0
            Me.Cols.Fixed = 0

            Me.Clear(ClearFlags.All)

            Me.EndUpdate()

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the five named grid styles. Each existing style is removed first so that Styles.Add
    ''' starts fresh. Each style is then parsed from its stored pivot string or, when none is
    ''' usable, built from defaults whose BuildString output is stored back. For example, with an
    ''' empty collection all five get defaults, and afterwards the collection holds one string for
    ''' each name.
    ''' </summary>
    Protected Sub PrepareTableStyles()

        Dim LinePivotStyle As PivotStyle
        Dim LineStyle As CellStyle
        Dim IsDefault As Boolean

        ' Removing before adding matters because this method runs again every time results are
        ' shown, and re-adding a name would otherwise leave the older settings in place.
        IsDefault = Me.Styles("FixedRowHeaderStyle") IsNot Nothing
        If IsDefault = True Then
            Me.Styles.Remove("FixedRowHeaderStyle")
        End If
        IsDefault = Me.Styles("FixedColumnHeaderStyle") IsNot Nothing
        If IsDefault = True Then
            Me.Styles.Remove("FixedColumnHeaderStyle")
        End If
        IsDefault = Me.Styles("DataStyle") IsNot Nothing
        If IsDefault = True Then
            Me.Styles.Remove("DataStyle")
        End If
        IsDefault = Me.Styles("FixedRowHeaderStyleLine") IsNot Nothing
        If IsDefault = True Then
            Me.Styles.Remove("FixedRowHeaderStyleLine")
        End If
        IsDefault = Me.Styles("FixedColumnHeaderStyleLine") IsNot Nothing
        If IsDefault = True Then
            Me.Styles.Remove("FixedColumnHeaderStyleLine")
        End If

        LinePivotStyle = Nothing
        LineStyle = Nothing

        'FixedRowHeaderStyle
        LinePivotStyle = Me.PivotStyles("FixedRowHeaderStyle")
        ' A missing entry, a Nothing value and an empty string all count as "no stored style" and
        ' lead to the defaults.
        IsDefault = LinePivotStyle Is Nothing OrElse LinePivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(LinePivotStyle.Value))
        If IsDefault = True Then
            LineStyle = Me.Styles.Add("FixedRowHeaderStyle")
            LineStyle.Font = New Font(Me.Font, FontStyle.Regular)
            LineStyle.BackColor = SystemColors.ControlLight
            LineStyle.ForeColor = SystemColors.ControlText
            LineStyle.TextAlign = TextAlignEnum.CenterCenter
            LineStyle.WordWrap = True
            LineStyle.Border.Color = Color.DarkGray
            LineStyle.Border.Direction = BorderDirEnum.Both
            LineStyle.Border.Style = BorderStyleEnum.Flat
            LineStyle.Border.Width = 1
            ' Storing the default string means SaveQuery persists it, and a later rebuild takes
            ' the stored branch with identical settings.
            Me.PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), LineStyle.BuildString())
        Else
            LineStyle = Me.Styles.Add("FixedRowHeaderStyle")
            ' The stored string is not checked again here; strings loaded by ParsePivotStyles have
            ' already passed ParsePivotStyleString.
            LineStyle.ParseString(CStr(LinePivotStyle.Value))
        End If

        'FixedColumnHeaderStyle
        LinePivotStyle = Me.PivotStyles("FixedColumnHeaderStyle")
        IsDefault = LinePivotStyle Is Nothing OrElse LinePivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(LinePivotStyle.Value))
        If IsDefault = True Then
            LineStyle = Me.Styles.Add("FixedColumnHeaderStyle")
            LineStyle.Font = New Font(Me.Font, FontStyle.Regular)
            LineStyle.BackColor = SystemColors.ControlLight
            LineStyle.ForeColor = SystemColors.ControlText
            LineStyle.TextAlign = TextAlignEnum.LeftCenter
            LineStyle.WordWrap = True
            LineStyle.Border.Color = Color.DarkGray
            LineStyle.Border.Direction = BorderDirEnum.Both
            LineStyle.Border.Style = BorderStyleEnum.Flat
            LineStyle.Border.Width = 1
            Me.PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), LineStyle.BuildString())
        Else
            LineStyle = Me.Styles.Add("FixedColumnHeaderStyle")
            LineStyle.ParseString(CStr(LinePivotStyle.Value))
        End If

        'DataStyle
        LinePivotStyle = Me.PivotStyles("DataStyle")
        IsDefault = LinePivotStyle Is Nothing OrElse LinePivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(LinePivotStyle.Value))
        If IsDefault = True Then
            LineStyle = Me.Styles.Add("DataStyle")
            LineStyle.Font = New Font(Me.Font, FontStyle.Regular)
            LineStyle.BackColor = Color.White
            LineStyle.ForeColor = SystemColors.ControlText
            LineStyle.TextAlign = TextAlignEnum.RightCenter
            LineStyle.Border.Color = Color.LightGray
            LineStyle.Border.Direction = BorderDirEnum.Both
            LineStyle.Border.Style = BorderStyleEnum.Flat
            LineStyle.Border.Width = 1
            Me.PivotStyles.SetProperty("DataStyle", GetType(String), LineStyle.BuildString())
        Else
            LineStyle = Me.Styles.Add("DataStyle")
            LineStyle.ParseString(CStr(LinePivotStyle.Value))
        End If

        'FixedRowHeaderStyleLine
        LinePivotStyle = Me.PivotStyles("FixedRowHeaderStyleLine")
        IsDefault = LinePivotStyle Is Nothing OrElse LinePivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(LinePivotStyle.Value))
        If IsDefault = True Then
            LineStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
            LineStyle.Font = New Font(Me.Font, FontStyle.Regular)
            LineStyle.BackColor = Color.FromArgb(234, 239, 247)
            LineStyle.ForeColor = SystemColors.ControlText
            LineStyle.TextAlign = TextAlignEnum.CenterCenter
            LineStyle.WordWrap = True
            LineStyle.Border.Color = Color.FromArgb(152, 186, 230)
            LineStyle.Border.Direction = BorderDirEnum.Both
            LineStyle.Border.Style = BorderStyleEnum.Flat
            LineStyle.Border.Width = 1
            Me.PivotStyles.SetProperty("FixedRowHeaderStyleLine", GetType(String), LineStyle.BuildString())
        Else
            LineStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
            LineStyle.ParseString(CStr(LinePivotStyle.Value))
        End If

        'FixedColumnHeaderStyleLine
        LinePivotStyle = Me.PivotStyles("FixedColumnHeaderStyleLine")
        IsDefault = LinePivotStyle Is Nothing OrElse LinePivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(LinePivotStyle.Value))
        If IsDefault = True Then
            LineStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
            LineStyle.Font = New Font(Me.Font, FontStyle.Regular)
            LineStyle.BackColor = Color.FromArgb(234, 239, 247)
            LineStyle.ForeColor = SystemColors.ControlText
            LineStyle.TextAlign = TextAlignEnum.CenterCenter
            LineStyle.WordWrap = True
            LineStyle.Border.Color = Color.FromArgb(152, 186, 230)
            LineStyle.Border.Direction = BorderDirEnum.Both
            LineStyle.Border.Style = BorderStyleEnum.Flat
            LineStyle.Border.Width = 1
            Me.PivotStyles.SetProperty("FixedColumnHeaderStyleLine", GetType(String), LineStyle.BuildString())
        Else
            LineStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
            LineStyle.ParseString(CStr(LinePivotStyle.Value))
        End If

    End Sub

    ''' <summary>
    ''' Applies a chosen style set. An entry is used only if its value parses and both a pivot style
    ''' and a grid style of the same name already exist; other names are ignored, so this never adds
    ''' styles. For example, a set holding DataStyle and an unknown name updates DataStyle only, and
    ''' stores the rebuilt string for it.
    ''' </summary>
    Public Sub SetSelectedStyle(ByVal MyPivotTableStyles As SolutionPivotStyle)

        Dim LinePivotStyle As PivotStyle = Nothing
        Dim CurrentPivotStyle As PivotStyle = Nothing
        Dim LineStyle As CellStyle = Nothing

        If MyPivotTableStyles Is Nothing Then
            Exit Sub
        End If

        ' BeginUpdate sits outside the Try and EndUpdate after it, so the Exit Try early exits
        ' still reach EndUpdate.
        Me.BeginUpdate()

        Try

            If MyPivotTableStyles.PivotStyles Is Nothing = True Then
                Exit Try
            End If
            If (MyPivotTableStyles.PivotStyles.Count <= 0) = True Then
                Exit Try
            End If

            For Each LinePivotStyle In MyPivotTableStyles.PivotStyles
                ' Invalid strings are filtered out before they can touch the live grid style.
                If LinePivotStyle.Value IsNot Nothing AndAlso ParsePivotStyleString(CStr(LinePivotStyle.Value)) Then
                    CurrentPivotStyle = Me.PivotStyles(LinePivotStyle.Name)
                    LineStyle = Me.Styles(LinePivotStyle.Name)
                    If LineStyle IsNot Nothing AndAlso CurrentPivotStyle IsNot Nothing Then
                        LineStyle.ParseString(CStr(LinePivotStyle.Value))
                        Me.PivotStyles.SetProperty(LinePivotStyle.Name, GetType(String), LineStyle.BuildString())
                    End If
                End If
            Next

        Catch ex As Exception

        End Try

        Me.EndUpdate()

    End Sub

    Protected Function ParsePivotStyleString(ByVal MyParseString As String) As Boolean

        Dim InputStyle As CellStyle
        Dim Result As Boolean

        InputStyle = Nothing
        Result = False

        Try
            InputStyle = Me.Styles.Add("CheckStyle")
            If InputStyle.ParseString(MyParseString) = True Then
                Result = True
            End If
        Catch ex As Exception

        End Try

        ' The temporary style is removed whether or not parsing succeeded, so it never stays in
        ' the grid's style collection.
        If InputStyle Is Nothing = False Then
            Me.Styles.Remove(InputStyle)
        End If

        Return Result

    End Function

    Public ReadOnly Property PivotStyles() As PivotStyles Implements IPivotStyle.PivotStyles
        Get
            If mvarPivotStyles Is Nothing Then
                mvarPivotStyles = New PivotStyles()
            End If
            Return mvarPivotStyles
        End Get
    End Property

    ''' <summary>
    ''' Loads style strings from the query's style XML node. The existing collection is cleared only
    ''' when that node exists and has children, so a missing or empty node keeps the current
    ''' strings. A child counts only if its element name matches the PivotStyle type name and it has
    ''' non-empty Name and Value children whose value passes ParsePivotStyleString.
    ''' </summary>
    Protected Overridable Sub ParsePivotStyles(ByVal MySqlQuery As DAXQuery)

        Dim PivotStylesNode As XmlNode
        Dim PivotStyleNode As XmlNode
        Dim ValueElement As XmlElement
        Dim NameElement As XmlElement

        Try

            PivotStylesNode = MySqlQuery.PivotStylesNode
            If PivotStylesNode Is Nothing Then
                Exit Sub
            End If
            If PivotStylesNode.ChildNodes Is Nothing = True Then
                Exit Sub
            End If
            If PivotStylesNode.ChildNodes.Count = 0 Then
                Exit Sub
            End If

            Me.PivotStyles.Clear()

            For Each PivotStyleNode In PivotStylesNode.ChildNodes

                ' The element name is compared with the simple name of the PivotStyle type, the
                ' same name SaveQuery uses when it writes the elements.
                If PivotStyleNode.Name.Equals(GetType(PivotStyle).Name) AndAlso PivotStyleNode.ChildNodes IsNot Nothing AndAlso PivotStyleNode.ChildNodes.Count > 0 Then

                    NameElement = CType(PivotStyleNode("Name"), XmlElement)

                    If NameElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(NameElement.InnerText) Then

                        ValueElement = CType(PivotStyleNode("Value"), XmlElement)

                        If ValueElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(ValueElement.InnerText) Then

                            If ParsePivotStyleString(ValueElement.InnerText) Then

                                ' Entries are stored as String-typed properties keyed by the Name
                                ' text; when a name repeats, the later element's SetProperty call
                                ' is the one applied last.
                                Me.PivotStyles.SetProperty(NameElement.InnerText, GetType(String), ValueElement.InnerText)

                            End If

                        End If

                    End If

                End If

            Next

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Forwards a table event to the hosting form when that form implements IDAXTableEvents; when
    ''' there is no form or the interface is absent, nothing happens.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByRef MySender As DAXTable, ByVal MyProperty As DAXTableEvents, ByRef MyData As Object)

        Dim MyForm As Form
        Dim InterfaceType As Type

        MyForm = Me.FindForm()
        If MyForm Is Nothing = False Then
            ' GetInterface looks the interface up by its simple name on the form's runtime type,
            ' and the cast on the next line is made only once that lookup finds it.
            InterfaceType = MyForm.GetType().GetInterface(GetType(IDAXTableEvents).Name)
            If InterfaceType IsNot Nothing AndAlso InterfaceType.IsInterface Then
                CType(MyForm, IDAXTableEvents).OnDAXTableEvents(Me, MyProperty, MyData)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Nothing when no data source has been set; otherwise the data source's own Cube.
    ''' </summary>
    Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube
        Get
            If Me.QueryDataSource Is Nothing Then
                Return Nothing
            Else
                Return Me.QueryDataSource.Cube
            End If
        End Get
    End Property

    Public Property CanFireEvents() As Boolean Implements IQuery.CanFireEvents
        Get
            Return mvarCanFireEvents
        End Get
        Set(ByVal MyValue As Boolean)
            mvarCanFireEvents = MyValue
        End Set
    End Property

    Public Sub CancelQuery() Implements IQuery.CancelQuery

    End Sub

    Public Sub ChangeDataSource(ByVal MyDataSource As DataSource) Implements IQuery.ChangeDataSource

    End Sub

    Public Sub RefreshQuery() Implements IQuery.RefreshQuery

    End Sub

    Public ReadOnly Property IsExecuting() As Boolean Implements IQuery.IsExecuting
        Get
        End Get
    End Property

    ''' <summary>
    ''' Set only by ReCreate; Nothing until then.
    ''' </summary>
    Public ReadOnly Property QueryDataSource() As DataSource Implements IQuery.QueryDataSource
        Get
            Return mvarDataSource
        End Get
    End Property

    ''' <summary>
    ''' Constant, since this control always represents a DAX query.
    ''' </summary>
    Public ReadOnly Property QueryType() As QueryTypeEnum Implements IQuery.QueryType
        Get
            Return QueryTypeEnum.DAXQuery
        End Get
    End Property

    Public Property QueryUsageMode() As QueryUsageMode Implements IQuery.QueryUsageMode
        Get
            Return mvarUsageMode
        End Get
        Set(ByVal MyMode As QueryUsageMode)
            If mvarUsageMode <> MyMode Then
                mvarUsageMode = MyMode
            End If
        End Set
    End Property

    ''' <summary>
    ''' Writes the current command and all style strings into a DAXQuery and saves its solution
    ''' file. Only an object whose runtime type is exactly DAXQuery is handled, so other types,
    ''' subclasses included, pass through without saving. Exceptions are rethrown to the caller.
    ''' </summary>
    Public Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements IQuery.SaveQuery

        Dim MyQuery As DAXQuery
        Dim StylesNode As XmlNode
        Dim StyleElement As XmlElement
        Dim LinePivotStyle As PivotStyle
        Dim XmlString As String

        If MySource Is Nothing Then
            Exit Sub
        End If

        Try

            Select Case True
                Case MySource.GetType() Is GetType(DAXQuery)
                    MyQuery = CType(MySource, DAXQuery)
                    MyQuery.DAXCommand = mvarDAXCommand
                    ' With an empty style collection the stored style XML is left untouched, but
                    ' the command is still written and the document still saved.
                    If Me.PivotStyles.Count > 0 Then
                        StylesNode = MyQuery.PivotStylesNode
                        If StylesNode IsNot Nothing Then
                            ' XmlNode.RemoveAll clears the node's children and its attributes
                            ' before the collection is written out again.
                            StylesNode.RemoveAll()
                            For Each LinePivotStyle In Me.PivotStyles
                                ' GetDocElement is called with the style node and the PivotStyle
                                ' type name for each entry, and the element it returns receives
                                ' that entry's XML as InnerXml.
                                StyleElement = CType(MyQuery.SolutionFile.GetDocElement(CType(StylesNode, XmlElement), GetType(PivotStyle).Name), XmlElement)
                                If StyleElement IsNot Nothing Then
                                    XmlString = LinePivotStyle.GetXMLString()
                                    If Not String.IsNullOrEmpty(XmlString) Then
                                        ' An empty XML string leaves that element's content
                                        ' unchanged.
                                        StyleElement.InnerXml = XmlString
                                    End If
                                End If
                            Next
                        End If
                    End If
                    MyQuery.SolutionFile.SaveDocument()
            End Select

        Catch ex As Exception
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Shows results sent by the database object. The grid is cleared and the styles are rebuilt
    ''' before anything else, so even a Nothing payload leaves an empty, styled grid. An
    ''' ApplicationError payload is shown in a message box. For a SqlDataReader, row 0 holds one
    ''' header per schema row and each record is appended below it, numbered in column 0.
    ''' </summary>
    Private Sub mvarDBDatabase_OnShowResults(ByRef MyData As Object) Handles mvarDBDatabase.OnShowResults

        Dim ErrorData As ErrorInfo.ApplicationError
        Dim DataReader As SqlDataReader
        Dim SchemaTable As DataTable
        Dim SchemaRow As DataRow
        Dim ColIndex As Integer
        Dim RowIndex As Integer
        Dim ColumnCounter As Integer
        Dim FieldIndex As Integer

        ClearGrid()
        PrepareTableStyles()

        If MyData Is Nothing Then
            Exit Sub
        End If

        Me.BeginUpdate()

        Try

            Select Case True
                Case MyData.GetType() Is GetType(ErrorInfo.ApplicationError)
                    ErrorData = CType(MyData, ErrorInfo.ApplicationError)
                    MessageBox.Show(ErrorData.Description, "Error")

                Case MyData.GetType() Is GetType(SqlDataReader)
                    DataReader = CType(MyData, SqlDataReader)
                    ' A reader without rows leaves the grid empty, with no header row either.
                    If Not DataReader.HasRows Then
                        Exit Try
                    End If

                    SchemaTable = DataReader.GetSchemaTable()
                    ' One extra column for the fixed row-number column; for example, 3 fields give
                    ' 4 columns, and 2 records then end with Rows.Count at 3 (header plus two data
                    ' rows).
                    Me.Cols.Count = SchemaTable.Rows.Count + 1
                    Me.Rows.Count = 1
                    Me.Rows.Fixed = 1
                    Me.Cols.Fixed = 1
                    ' The grid's built-in fixed style takes on the row header settings, so the
                    ' header row and the number column share them.
                    Me.Styles.Fixed.MergeWith(Me.Styles("FixedRowHeaderStyle"))

                    ' Column 0 is fixed and keeps the fixed style; every data column from 1 onward
                    ' gets DataStyle.
                    For ColumnCounter = 1 To Me.Cols.Count - 1
                        Me.Cols(ColumnCounter).Style = Me.Styles("DataStyle")
                    Next

                    RowIndex = 0
                    ColIndex = 1
                    For Each SchemaRow In SchemaTable.Rows
                        ' Writes the first field of each schema row as that column's header text.
                        Me.Item(RowIndex, ColIndex) = SchemaRow(0).ToString()
                        ColIndex += 1
                    Next

                    ColIndex = 1
                    While DataReader.Read()
                        ' The grid grows by one row per record, and the new row index doubles as
                        ' its 1-based record number in column 0.
                        Me.Rows.Count += 1
                        Me.Item(Me.Rows.Count - 1, 0) = Me.Rows.Count - 1
                        For FieldIndex = 0 To DataReader.FieldCount - 1
                            ' Field n of the reader lands in grid column n + 1, past the number
                            ' column.
                            Me.Item(Me.Rows.Count - 1, FieldIndex + 1) = DataReader(FieldIndex)
                        Next
                    End While
            End Select

        Catch ex As Exception
            ' Any failure while filling is shown in a message box; EndUpdate below still runs
            ' because it sits after the Try block.
            MessageBox.Show(ex.Message, "Error")

        End Try

        Me.EndUpdate()

    End Sub

    Public ReadOnly Property CommandText() As String Implements IQuery.CommandText
        Get
            Return mvarDAXCommand
        End Get
    End Property

    ''' <summary>
    ''' Created on first access, so callers never receive Nothing.
    ''' </summary>
    Public ReadOnly Property PivotParameters() As PivotParameters Implements IQuery.PivotParameters
        Get
            If mvarPivotParameters Is Nothing Then
                mvarPivotParameters = New PivotParameters()
            End If
            Return mvarPivotParameters
        End Get
    End Property

    Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements IQuery.ChangeValue

    End Function

    Public Sub ExecuteParameters() Implements IQuery.ExecuteParameters

    End Sub

    ''' <summary>
    ''' The base call runs first so handlers of the OwnerDrawCell event can act before the whole
    ''' cell is drawn; Handled then stops the grid from drawing it again.
    ''' </summary>
    Protected Overrides Sub OnOwnerDrawCell(ByVal e As OwnerDrawCellEventArgs)

        MyBase.OnOwnerDrawCell(e)
        e.DrawCell(DrawCellFlags.All)
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Reads the setting from the hosting form when it implements ISuperToolTip; with no form, or a
    ''' form without the interface, the result is False.
    ''' </summary>
    Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Dim MyForm As Form
            Dim InterfaceType As Type
            Dim Result As Boolean

            MyForm = Me.FindForm()
            If MyForm Is Nothing = False Then
                InterfaceType = MyForm.GetType().GetInterface(GetType(ISuperToolTip).Name)
                If InterfaceType IsNot Nothing AndAlso InterfaceType.IsInterface Then
                    Result = CType(MyForm, ISuperToolTip).ShowToolTips
                Else
                    Result = False
                End If
            Else
                Result = False
            End If

            Return Result
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Returns the hosting form's tooltip component under the same interface check, or Nothing when
    ''' no form is found or the form lacks the interface.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            Dim MyForm As Form
            Dim InterfaceType As Type
            Dim Result As C1.Win.C1SuperTooltip.C1SuperTooltip

            MyForm = Me.FindForm()
            If MyForm Is Nothing = False Then
                InterfaceType = MyForm.GetType().GetInterface(GetType(ISuperToolTip).Name)
                If InterfaceType IsNot Nothing AndAlso InterfaceType.IsInterface Then
                    Result = CType(MyForm, ISuperToolTip).C1SuperTooltip
                Else
                    Result = Nothing
                End If
            Else
                Result = Nothing
            End If

            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Falls back to LicenseEnum.Standard when there is no hosting form or it does not implement
    ''' ILicense.
    ''' </summary>
    Public ReadOnly Property License() As LicenseEnum Implements ILicense.License
        Get
            Dim MyForm As Form
            Dim InterfaceType As Type
            Dim Result As LicenseEnum

            MyForm = Me.FindForm()
            If MyForm Is Nothing = False Then
                InterfaceType = MyForm.GetType().GetInterface(GetType(ILicense).Name)
                If InterfaceType IsNot Nothing AndAlso InterfaceType.IsInterface Then
                    Result = CType(MyForm, ILicense).License
                Else
                    Result = LicenseEnum.Standard
                End If
            Else
                Result = LicenseEnum.Standard
            End If

            Return Result
        End Get
    End Property

    ''' <summary>
    ''' The schema is applied through GridCommon only when the value actually changes, first setting
    ''' and then adjusting the colours.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            If Not mvarColorSchema.Equals(MyValue) Then
                mvarColorSchema = MyValue
                GridCommon.SetColorSchema(Me, Me)
                GridCommon.AdjustColorSchema(Me, Me)
            End If
        End Set
    End Property

End Class
End Namespace
