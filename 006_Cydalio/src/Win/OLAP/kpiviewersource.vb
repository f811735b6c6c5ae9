' Shows an OLAP cube's KPIs as an indented tree in a flex grid, one row per KPI group or KPI, with
' columns for value, goal, status, trend and weight. ExecuteQuery prepares the named cell styles
' through PrepareTableStyles, writes a header row, and then calls AddKPIs. AddKPIs walks the
' cube's groups and KPIs recursively through AddKPIGroup, AddKPI, the AddKPIs overload and
' AddKPIParent. That walk inserts grid rows and puts KPISetter entries into mvarKPISetters at the
' same indexes, so the list ends up in display order; AddKPIs then clears the grid and rebuilds it
' row by row from that list, filling in results and images. Tooltip, license and panel properties
' are read from the hosting form or parent panel, and cell styles are kept as strings in
' PivotStyles.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Namespace Win.OLAP
''' <summary>
''' Both constructors are protected, so instances are made through the shared CreateInstance
''' overloads.
''' </summary>
Public Class KPIViewerSource
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Solutions.IQuery
    Implements IPivotStyle
    Implements Cydalio.Common.ILicense
    Implements INewWindow, Cydalio.Common.ISuperToolTip

    ''' <summary>
    ''' All four group keys are the same string, so rows styled with any of them share the one
    ''' "KPIGroupStyle" entry in Styles and in PivotStyles.
    ''' </summary>
    Protected Const GRID_KPI_GROUP_STYLE As String = "KPIGroupStyle"
    Protected Const GRID_KPI_GROUP2_STYLE As String = "KPIGroupStyle"
    Protected Const GRID_KPI_GROUP3_STYLE As String = "KPIGroupStyle"
    Protected Const GRID_KPI_GROUP4_STYLE As String = "KPIGroupStyle"
    Protected Const GRID_KPI_STYLE As String = "KPIStyle"

    ''' <summary>
    ''' One indent step of five spaces per nesting level. GetSpace and the AddKPIs overload prefix
    ''' it to the text in column 0.
    ''' </summary>
    Protected Const KPI_SPACE As String = "     "

    ''' <summary>
    ''' ImageList16 supplies the column-0 icons for group and KPI rows, and ImageList32 supplies the
    ''' status and trend images in columns 3 and 4. Either list may be left unset; the code checks
    ''' ImageList16 before using it.
    ''' </summary>
    Public ImageList16 As System.Windows.Forms.ImageList
    Public ImageList32 As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Backing field for FilterParser, created on first read.
    ''' </summary>
    Protected mvarFilterParser As Cydalio.OlapParser.Parser

    Public Event KPIViewerSourceEventChanged As KPIViewerSourceEventHandler

    ''' <summary>
    ''' Backing field for PivotStyles, which holds saved style strings keyed by style name.
    ''' </summary>
    Protected mvarPivotStyles As Cydalio.Olap.Data.PivotStyles

    Public Property mvarUsageMode As Cydalio.Solutions.QueryUsageMode

    Protected mvarDataSource As Cydalio.Solutions.DataSource

    Protected WithEvents mvarDBDatabase As PowerPanels.DBServers.DBDatabase
    Protected mvarPivotParameters As Cydalio.Solutions.PivotParameters

    ''' <summary>
    ''' Set to True at the end of the constructor, then read and written through CanFireEvents.
    ''' </summary>
    Protected mvarCanFireEvents As Boolean

    ''' <summary>
    ''' Backing value for ColorSchema. It starts at the enum's zero value, whose empty-area color
    ''' (Case 0) is the same one the constructor sets.
    ''' </summary>
    Protected mvarColorSchema As ColorSchemaEnum

    ''' <summary>
    ''' An ordered list that mirrors the grid rows during the first pass of AddKPIs. Entry 0 stands
    ''' for the cube and the header row, and each later entry is inserted at the same index as its
    ''' grid row, so after the walk the list is in display order. It is recreated on every AddKPIs
    ''' call.
    ''' </summary>
    Private mvarKPISetters As KPISetters

    ''' <summary>
    ''' Sets the grid defaults, prepares the styles and leaves the grid with no rows or columns;
    ''' ExecuteQuery sizes it later. PivotStyles is still empty here, so PrepareTableStyles stores
    ''' the default style strings, and later calls parse them back.
    ''' </summary>
    Protected Sub New()
        MyBase.New()

        Me.Font = New System.Drawing.Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
        BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        GridCommon.ClearGrid(Me)
        DrawMode = DrawModeEnum.OwnerDraw
        AllowAddNew = False
        AllowDelete = False
        AllowDrop = True
        AllowResizing = AllowResizingEnum.Both
        AllowSorting = AllowSortingEnum.None
        AllowMerging = AllowMergingEnum.Free
        AllowEditing = False
        HighLight = HighLightEnum.Always
        Styles.EmptyArea.BackColor = Color.FromArgb(234, 241, 250)
        Styles.Highlight.Clear()
        ' The highlight is the inactive caption color at alpha 180, so highlighted cells are drawn
        ' partly transparent.
        Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.GradientInactiveCaption)
        Styles.Highlight.ForeColor = Color.Black
        SelectionMode = SelectionModeEnum.Default

        mvarUsageMode = Cydalio.Solutions.QueryUsageMode.Normal

        PrepareTableStyles()

        BeginUpdate()
        Cols.Count = 0
        Rows.Count = 0
        Rows.Fixed = 0
        Cols.Fixed = 0
        EndUpdate()

        mvarCanFireEvents = True
    End Sub

    Protected Sub New(ByVal MyDataSource As Cydalio.Solutions.DataSource)
        ' MyClass.New runs this class's own parameterless constructor, so all grid and style setup
        ' is done before the data source is stored.
        MyClass.New()

        mvarDataSource = MyDataSource
    End Sub

    Public Shared Function CreateInstance(ByVal MyDataSource As Cydalio.Solutions.DataSource) As KPIViewerSource
        Return New KPIViewerSource(MyDataSource)
    End Function


    ''' <summary>
    ''' Takes the data source from an existing KPIViewer.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyDataSource As KPIViewer) As KPIViewerSource
        Return New KPIViewerSource(MyDataSource.DataSource)
    End Function

    ''' <summary>
    ''' Copies the setup of another instance: the same data source, the same image list objects
    ''' (references, not copies) and its color schema. The grid contents are not copied, so
    ''' ExecuteQuery has to run on the new instance.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyDataSource As KPIViewerSource) As KPIViewerSource
        Dim CTL As KPIViewerSource = Nothing
        CTL = New KPIViewerSource(MyDataSource.QueryDataSource)
        CTL.ImageList16 = MyDataSource.ImageList16
        CTL.ImageList32 = MyDataSource.ImageList32
        ' The ColorSchema setter recolors only when the value differs from the new instance's zero
        ' default.
        CTL.ColorSchema = MyDataSource.ColorSchema
        Return CTL
    End Function

    Public ReadOnly Property FilterParser() As Cydalio.OlapParser.Parser
        Get
            If mvarFilterParser Is Nothing Then
                ' The parser is created once with PivotAxisIndex.None and reused on every later
                ' read.
                mvarFilterParser = Cydalio.OlapParser.Parser.CreateInstance(PivotAxisIndex.None)
            End If

            Return mvarFilterParser
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when no data source is set; otherwise it returns the data source's Cube
    ''' converted to the OLAP connector's Cube type.
    ''' </summary>
    Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube
        Get
            Dim Empty As Boolean
            If Me.QueryDataSource Is Nothing Then
                Empty = True
            Else
                Empty = False
            End If

            If Empty Then
                Return Nothing
            Else
                Return CType(Me.QueryDataSource.Cube, Cydalio.Connectors.Olap.Cube)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Created empty on first read. PrepareTableStyles then fills it with default style strings and
    ''' reads them back on later calls.
    ''' </summary>
    Public ReadOnly Property PivotStyles() As Cydalio.Olap.Data.PivotStyles Implements IPivotStyle.PivotStyles
        Get
            Dim Empty As Boolean

            If mvarPivotStyles Is Nothing Then
                Empty = True
            Else
                Empty = False
            End If

            If Empty = True Then
                mvarPivotStyles = New Cydalio.Olap.Data.PivotStyles
            End If

            Return mvarPivotStyles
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

    Public Sub ChangeDataSource(ByVal MyDataSource As Cydalio.Solutions.DataSource) Implements IQuery.ChangeDataSource
    End Sub


    Public Sub RefreshQuery() Implements IQuery.RefreshQuery

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the current cube. Styles are prepared again first, so strings changed
    ''' in PivotStyles take effect. Any exception raised while building is swallowed.
    ''' </summary>
    Public Sub ExecuteQuery() Implements IQuery.ExecuteQuery

        BeginUpdate()

        PrepareTableStyles()

        Try
            ' The guards require a cube with at least one dimension and at least one KPI. If any
            ' check fails, Exit Try jumps to EndUpdate and the grid keeps its previous rows.
            If Me.Cube Is Nothing Then Exit Try
            If Me.Cube.Dimensions Is Nothing Then Exit Try
            If Me.Cube.Dimensions.Count <= 0 Then Exit Try
            If Me.Cube.KPIs Is Nothing Then Exit Try
            If Me.Cube.KPIs.Count <= 0 Then Exit Try

            ' The first pass of AddKPIs uses Rows(0) as its anchor, so a single fixed header row
            ' must exist before the call. AddKPIs later clears the grid and writes these headers
            ' again.
            Cols.Count = 6

            Rows.Count = 1

            Rows.Fixed = 1

            Me.Item(0, 0) = "Display Structure"
            Me.Item(0, 1) = "Value"
            Me.Item(0, 2) = "Goal"
            Me.Item(0, 3) = "Status"
            Me.Item(0, 4) = "Trend"
            Me.Item(0, 5) = "Weight"

            AddKPIs()
        Catch ex As Exception
        End Try

        Me.EndUpdate()
    End Sub

    ''' <summary>
    ''' ExecuteQuery finishes before it returns, so there is never a running query to report.
    ''' </summary>
    Public ReadOnly Property IsExecuting() As Boolean Implements IQuery.IsExecuting
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property QueryDataSource() As Cydalio.Solutions.DataSource Implements IQuery.QueryDataSource
        Get
            Return mvarDataSource
        End Get
    End Property

    Public ReadOnly Property QueryType() As QueryTypeEnum Implements IQuery.QueryType
        Get
            Return QueryTypeEnum.KPIViewer
        End Get
    End Property

    ''' <summary>
    ''' Stores the new mode only when it differs from the current one; no event is raised and the
    ''' grid is not rebuilt.
    ''' </summary>
    Public Property QueryUsageMode() As Cydalio.Solutions.QueryUsageMode Implements IQuery.QueryUsageMode
        Get
            Return mvarUsageMode
        End Get
        Set(ByVal MyMode As Cydalio.Solutions.QueryUsageMode)
            Dim ChangedValue As Boolean

            ChangedValue = Not mvarUsageMode = MyMode

            If ChangedValue Then
                mvarUsageMode = MyMode
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds the grid in two passes. The first pass walks groups and KPIs, inserting grid rows and
    ''' matching KPISetter entries at the same indexes so mvarKPISetters ends in display order. The
    ''' second pass clears the grid and appends one row per setter, and that is where values, goals,
    ''' images and row data are filled in.
    ''' </summary>
    Private Sub AddKPIs()
        Dim I As Integer
        Dim KPII As Cydalio.Connectors.Olap.KPI
        Dim KPISetEnt As KPISetter
        Dim MyResult As KPIResult
        Dim GoalIndex As Integer
        Dim SubGroundRow As Row
        Dim Updating As Boolean

        Try
            If Me.Cube Is Nothing Then Exit Sub
            If Me.Cube.KPIs Is Nothing Then Exit Sub
            If Me.Cube.KPIs.Count <= 0 Then Exit Sub

            ' Entry 0 stands for the cube and lines up with header row 0. Because of this, the
            ' insert index used throughout the walk (parent row index + 1) is valid for both the
            ' grid and this list.
            mvarKPISetters = New KPISetters
            KPISetEnt = New KPISetter(0, Me.Cube, String.Empty, Me.Cube.ObjectID)
            mvarKPISetters.Insert(0, KPISetEnt)

            ' Groups are walked first, anchored under the header. Ungrouped root KPIs are then
            ' inserted directly under the header as well, so they end up above the groups.
            If Me.Cube.KPIGroups IsNot Nothing AndAlso Me.Cube.KPIGroups.Count > 0 Then
                Me.AddKPIGroup(Rows(0), Me.Cube.KPIGroups)
            End If

            If Me.Cube.UngroupedKPIs IsNot Nothing AndAlso Me.Cube.UngroupedKPIs.Count > 0 Then
                For Each KPII In Me.Cube.UngroupedKPIs
                    ' Only KPIs without a parent start a branch. Their children are reached
                    ' through ChildKPIs in AddKPI.
                    If KPII.ParentKPI Is Nothing Then
                        Me.AddKPI(Rows(0), KPII)
                    End If
                Next
            End If

            ' The rows from the first pass only served to order mvarKPISetters and are discarded
            ' here. Updating tells the Catch block that BeginUpdate ran in this method.
            BeginUpdate()
            Updating = True

            Rows.Count = 0
            Rows.Fixed = 0
            Cols.Count = 0
            Cols.Fixed = 0

            Clear()

            Cols.Count = 6
            Rows.Count = 1
            Rows.Fixed = 1

            Me.Item(Rows.Count - 1, 0) = "Display Structure"
            Me.Item(Rows.Count - 1, 1) = "Value"
            Me.Item(Rows.Count - 1, 2) = "Goal"
            Me.Item(Rows.Count - 1, 3) = "Status"
            Me.Item(Rows.Count - 1, 4) = "Trend"
            Me.Item(Rows.Count - 1, 5) = "Weight"

            Rows(0).Style = Styles("FixedRowHeaderStyle")

            ' The loop starts at 1 to skip the cube entry, which stands for the header row just
            ' written. For example, setters [cube, group G, KPI K] produce the rows header, G, K.
            If mvarKPISetters.Count > 0 Then
                For I = 1 To mvarKPISetters.Count - 1
                    KPISetEnt = mvarKPISetters(I)

                    If Not KPISetEnt.KPI Is Nothing Then
                        Select Case True
                            ' These are exact type comparisons, so an object of a subclass of
                            ' KPIGroup or KPI matches neither case and gets no row.
                            Case KPISetEnt.KPI.GetType Is GetType(KPIGroup)
                                Rows.Count = Rows.Count + 1
                                ' Space holds the indent recorded in the first pass, so nesting
                                ' shows as leading spaces in column 0.
                                Me.Item(Rows.Count - 1, 0) = KPISetEnt.Space & CType(KPISetEnt.KPI, KPIGroup).Name
                                Rows(Rows.Count - 1).Style = Styles(GRID_KPI_GROUP_STYLE)
                                If Not ImageList16 Is Nothing Then
                                    SetCellImage(Rows.Count - 1, 0, ImageList16.Images(9))
                                End If
                            Case KPISetEnt.KPI.GetType Is GetType(Cydalio.Connectors.Olap.KPI)
                                KPII = CType(KPISetEnt.KPI, Cydalio.Connectors.Olap.KPI)
                                Rows.Count = Rows.Count + 1
                                Me.Item(Rows.Count - 1, 0) = KPISetEnt.Space & KPII.DisplayName
                                Rows(Rows.Count - 1).Style = Styles(GRID_KPI_STYLE)

                                If Not ImageList16 Is Nothing Then
                                    SetCellImage(Rows.Count - 1, 0, ImageList16.Images(59))
                                End If

                                ' Each KPI's result is fetched inside its own Try. A failing KPI
                                ' keeps a row showing only its name, and the loop moves on to the
                                ' next setter.
                                Try
                                    MyResult = KPII.Result(String.Empty)

                                    If Not MyResult Is Nothing Then
                                        Me.Item(Rows.Count - 1, 1) = MyResult.FormattedValue
                                        Me.Item(Rows.Count - 1, 2) = MyResult.Goal

                                        ' A returned -1 is treated as "no image"; any other value
                                        ' indexes ImageList32.
                                        GoalIndex = Cydalio.Connectors.Olap.KPI.GetStatusIndex32(KPII, MyResult.Status)
                                        If Not GoalIndex = -1 Then
                                            SetCellImage(Rows.Count - 1, 3, ImageList32.Images(GoalIndex))
                                        End If

                                        ' Resetting the index keeps the status image index from
                                        ' carrying over into the trend check.
                                        GoalIndex = -1

                                        GoalIndex = Cydalio.Connectors.Olap.KPI.GetTrendIndex32(KPII, MyResult.Trend)
                                        If Not GoalIndex = -1 Then
                                            SetCellImage(Rows.Count - 1, 4, ImageList32.Images(GoalIndex))
                                        End If

                                        ' The row's UserData keeps the KPIResult that the
                                        ' displayed value and goal came from.
                                        Rows(Rows.Count - 1).UserData = MyResult
                                    End If
                                Catch ex As Exception

                                End Try
                        End Select
                    End If
                Next
            End If


            ' Runs only when there are rows beyond the header. Every row, including the header, is
            ' then set to height 34.
            If Rows.Count > 1 Then
                For Each SubGroundRow In Rows
                    SubGroundRow.HeightDisplay = 34
                Next
            End If

            ' Cols.Count is 6 after the rebuild, so this always makes column 0 the fixed structure
            ' column.
            If Cols.Count > 1 Then
                Cols.Fixed = 1
                Me.Cols(0).Style = Styles("FixedColumnHeaderStyle")
            End If

            For I = 0 To Cols.Count - 1
                Me.AutoSizeCol(I)
            Next

            Me.EndUpdate()
        Catch ex As Exception
            ' EndUpdate is called only if BeginUpdate ran in this method. A failure during the
            ' first pass leaves without changing the grid's update state.
            If Updating Then
                Me.EndUpdate()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Inserts each group directly under MyRow, then the group's root KPIs under it, then its
    ''' subgroups recursively. Every sibling goes in at MyRow.Index + 1, so the last one processed
    ''' ends up first. For groups A then B under header row 0, A goes to row 1, then B goes to row 1
    ''' and pushes A to row 2. Errors end the walk silently.
    ''' </summary>
    Protected Sub AddKPIGroup(ByRef MyRow As Row, ByRef MyKPIGroups As KPIGroups)
        Dim KPIGroupEnt As KPIGroup
        Dim MyRow2 As Row
        Dim KPISetEnt As KPISetter
        Dim KPII As Cydalio.Connectors.Olap.KPI
        Dim IsRootKPI As Boolean

        Try
            If Not MyKPIGroups Is Nothing Then
                If MyKPIGroups.Count > 0 Then
                    For Each KPIGroupEnt In MyKPIGroups
                        ' A group's indent is one level less than its depth: GroupLevelDepth 1
                        ' gives no indent, and 3 gives ten spaces.
                        MyRow2 = Me.AddItem(GetSpace(KPIGroupEnt.GroupLevelDepth - 1) & KPIGroupEnt.Name, MyRow.Index + 1)
                        KPISetEnt = New KPISetter(MyRow.Index + 1, KPIGroupEnt, GetSpace(KPIGroupEnt.GroupLevelDepth - 1), KPIGroupEnt.ObjectID)
                        ' The setter is inserted at the same index as the grid row, which keeps
                        ' the list and the grid aligned.
                        mvarKPISetters.Insert(MyRow.Index + 1, KPISetEnt)
                        MyRow2.Style = Styles(GRID_KPI_GROUP_STYLE)

                        ' Root KPIs go in before subgroups. Subgroups are also inserted directly
                        ' under the group row, so they appear above the group's KPIs.
                        If KPIGroupEnt.KPIs.Count > 0 Then
                            For Each KPII In KPIGroupEnt.KPIs
                                IsRootKPI = KPII.ParentKPI Is Nothing
                                If IsRootKPI Then
                                    Me.AddKPI(MyRow2, KPII)
                                End If
                            Next
                        End If

                        If KPIGroupEnt.KPISubGroups.Count > 0 Then
                            AddKPIGroup(MyRow2, KPIGroupEnt.KPISubGroups)
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Recursively adds the children of MyItem under MyRow. Each child's ExtraSpace is its parent's
    ''' plus one KPI_SPACE, so a KPI with five spaces gives its children ten and its grandchildren
    ''' fifteen. Children are added through AddKPIParent, which keeps that prefix instead of
    ''' recomputing it from the group depth.
    ''' </summary>
    Protected Sub AddKPIs(ByRef MyRow As Row, ByRef MyItem As Cydalio.Connectors.Olap.KPI)
        Dim CRow As Row
        Dim KPII As Cydalio.Connectors.Olap.KPI

        Try
            If MyItem.ChildKPIs IsNot Nothing AndAlso MyItem.ChildKPIs.Count > 0 Then
                For Each KPII In MyItem.ChildKPIs
                    KPII.ExtraSpace = MyItem.ExtraSpace & KPI_SPACE
                    ' The returned row becomes the anchor for this child's own children, which
                    ' places them directly under it.
                    CRow = Me.AddKPIParent(MyRow, KPII)
                    If KPII.ChildKPIs IsNot Nothing AndAlso KPII.ChildKPIs.Count > 0 Then
                        Me.AddKPIs(CRow, KPII)
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Inserts a child KPI row under MyRow using the ExtraSpace already set by the AddKPIs
    ''' overload. It records the grid index on the KPI and inserts the matching setter at the same
    ''' position. Returns Nothing for a Nothing KPI or when any step throws.
    ''' </summary>
    Protected Function AddKPIParent(ByRef MyRow As Row, ByRef MyKPI As Cydalio.Connectors.Olap.KPI) As Row
        Dim KPISetEnt As KPISetter
        Dim MyRow2 As Row
        Try
            If MyKPI Is Nothing Then
                Return Nothing
            End If

            MyRow2 = Me.AddItem(MyKPI.ExtraSpace & MyKPI.DisplayName, MyRow.Index + 1)

            ' This is the row index at the moment of insertion during the first pass.
            MyKPI.RowIndex = MyRow2.Index
            KPISetEnt = New KPISetter(MyRow.Index + 1, MyKPI, MyKPI.ExtraSpace, MyKPI.ObjectID)
            mvarKPISetters.Insert(MyRow.Index + 1, KPISetEnt)

            MyRow2.Style = Styles(GRID_KPI_STYLE)
            Return MyRow2
        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Adds a root KPI. Its indent comes from GroupLevelDepth through GetSpace (depth 2 gives ten
    ''' spaces), and that indent then seeds the child indents in the AddKPIs overload. A KPI at
    ''' depth 1 gets one step, placing it one level inside a depth-1 group, whose own indent is
    ''' empty.
    ''' </summary>
    Protected Function AddKPI(ByRef MyRow As Row, ByRef MyKPI As Cydalio.Connectors.Olap.KPI) As Row
        Dim KPISetEnt As KPISetter
        Dim MyRow2 As Row

        Try
            If (MyKPI Is Nothing) Then
                Return Nothing
            Else
                MyKPI.ExtraSpace = GetSpace(MyKPI.GroupLevelDepth)
            End If

            MyRow2 = Me.AddItem(MyKPI.ExtraSpace & MyKPI.DisplayName, MyRow.Index + 1)

            MyKPI.RowIndex = MyRow2.Index
            KPISetEnt = New KPISetter(MyRow.Index + 1, MyKPI, MyKPI.ExtraSpace, MyKPI.ObjectID)
            mvarKPISetters.Insert(MyRow.Index + 1, KPISetEnt)

            MyRow2.Style = Styles(GRID_KPI_STYLE)
            ' Children are added after this KPI's row exists, so they can be anchored directly
            ' under it.
            AddKPIs(MyRow2, MyKPI)
            Return MyRow2
        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Acts only when MySource is exactly a KPIViewer, in which case it saves that viewer's
    ''' solution document. Any exception from the save is swallowed.
    ''' </summary>
    Public Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements IQuery.SaveQuery
        Dim EmptySheet As Boolean

        If MySource Is Nothing Then
            EmptySheet = True
        Else
            EmptySheet = False
        End If

        If EmptySheet Then Exit Sub

        If MySource.GetType Is GetType(KPIViewer) Then
            Dim DBSpreadsheet As KPIViewer

            DBSpreadsheet = CType(MySource, KPIViewer)

            Try
                DBSpreadsheet.SolutionFile.SaveDocument()
            Catch ex As Exception

            End Try
        End If


    End Sub

    Public ReadOnly Property CommandText() As String Implements IQuery.CommandText
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Created empty on first read and reused after that.
    ''' </summary>
    Public ReadOnly Property PivotParameters() As Cydalio.Solutions.PivotParameters Implements IQuery.PivotParameters
        Get
            Dim Empty As Boolean

            If mvarPivotParameters Is Nothing Then
                Empty = True
            Else
                Empty = False
            End If

            If Empty = True Then
                mvarPivotParameters = New Cydalio.Solutions.PivotParameters
            End If

            Return mvarPivotParameters
        End Get
    End Property

    Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements IQuery.ChangeValue
    End Function

    Public Sub ExecuteParameters() Implements IQuery.ExecuteParameters
    End Sub

    ''' <summary>
    ''' Delegates to the hosting form. It returns True only when FindForm returns a form that
    ''' implements ISuperToolTip and that form reports True; having no form, or a form without the
    ''' interface, gives False.
    ''' </summary>
    Public Property ShowToolTips As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Dim Val As Boolean, MyForm As Form
            Dim MyType As System.Type
            Dim HasInterface As Boolean

            MyForm = Me.FindForm

            HasInterface = Not MyForm Is Nothing
            If HasInterface Then
                ' GetInterface matches by the interface's name string, not by type identity.
                MyType = MyForm.GetType.GetInterface(GetType(ISuperToolTip).Name)
                HasInterface = MyType IsNot Nothing AndAlso MyType.IsInterface
                If HasInterface = True Then
                    Val = CType(MyForm, ISuperToolTip).ShowToolTips
                Else
                    Val = False
                End If
            Else
                Val = False
            End If


            Return Val
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same form lookup as ShowToolTips and returns the form's tooltip component, or
    ''' Nothing when there is no form or the interface is not found.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            Dim Val As C1.Win.C1SuperTooltip.C1SuperTooltip
            Dim MyForm As Form
            Dim HasInterface As Boolean
            Dim MyType As System.Type

            MyForm = Me.FindForm

            HasInterface = Not MyForm Is Nothing
            If HasInterface Then
                MyType = MyForm.GetType.GetInterface(GetType(ISuperToolTip).Name)
                HasInterface = MyType IsNot Nothing AndAlso MyType.IsInterface
                If HasInterface = True Then
                    Val = CType(MyForm, ISuperToolTip).C1SuperTooltip
                Else
                    Val = Nothing
                End If
            Else
                Val = Nothing
            End If


            Return Val
        End Get
    End Property

    ''' <summary>
    ''' Reads the license from the hosting form when it implements ILicense. Otherwise it falls back
    ''' to Evaluation, which also applies before the control is placed on a form.
    ''' </summary>
    Public ReadOnly Property License() As LicenseEnum Implements ILicense.License
        Get
            Dim MyForm As Form, TheType As System.Type, HasInterface As Boolean

            MyForm = Me.FindForm

            HasInterface = Not MyForm Is Nothing
            If HasInterface Then
                TheType = MyForm.GetType.GetInterface(GetType(ILicense).Name)
                HasInterface = TheType IsNot Nothing AndAlso TheType.IsInterface
                If HasInterface = True Then
                    Return CType(MyForm, ILicense).License
                End If
            End If

            Return Cydalio.Common.Constants.LicenseEnum.Evaluation

        End Get
    End Property

    ''' <summary>
    ''' Only the empty-area background follows the schema. The value is matched as an integer; one
    ''' outside 0 to 5 updates the stored value but leaves the color unchanged. Setting the current
    ''' value again does nothing.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            Dim ChangedValue As Boolean
            Dim ColorSchemaInt As Integer

            ChangedValue = Not (mvarColorSchema.Equals(MyValue))

            If ChangedValue = True Then
                mvarColorSchema = MyValue
                ColorSchemaInt = mvarColorSchema

                Select Case ColorSchemaInt
                    Case 1
                        Styles.EmptyArea.BackColor = Color.FromArgb(234, 237, 242)
                    Case 4
                        Styles.EmptyArea.BackColor = Color.FromArgb(233, 237, 241)
                    Case 2
                        Styles.EmptyArea.BackColor = Color.FromArgb(227, 229, 233)
                    Case 3
                        Styles.EmptyArea.BackColor = Color.FromArgb(239, 246, 253)
                    Case 5
                        Styles.EmptyArea.BackColor = Color.FromArgb(190, 190, 190)
                    Case 0
                        Styles.EmptyArea.BackColor = Color.FromArgb(234, 241, 250)
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Describes a single-panel layout: one sheet holding one group, which holds one panel wrapping
    ''' this control with its query type and Normal usage mode.
    ''' </summary>
    Public Overridable Function GetReportSheetTypes(ByVal MySolution As Solution, Optional ByVal myDirection As PanelDirection = PanelDirection.Vertical) As ReportSheetTypes Implements INewWindow.GetReportSheetTypes
        Dim MySheetTypes As ReportSheetTypes
        Dim MySheetType As ReportSheetType
        Dim MyGroupType As ReportGroupType
        Dim MyPanelType As ReportPanelType

        MySheetTypes = New ReportSheetTypes
        MySheetType = New ReportSheetType("Sheet 1", MySolution)
        MyGroupType = New ReportGroupType("Group 1")
        MyPanelType = New ReportPanelType(Me.QueryType, Me, "PowerPanel 1", Cydalio.Solutions.QueryUsageMode.Normal)

        MyGroupType.ReportPanelTypes.Add(MyPanelType)
        MySheetType.ReportGroupTypes.Add(MyGroupType)
        MySheetTypes.Add(MySheetType)

        Return MySheetTypes
    End Function

    ''' <summary>
    ''' A stable ID comes only from a parent whose type is exactly SmartPanel. Otherwise every read
    ''' generates a new GUID, so callers that need the same ID twice must read it once and keep it.
    ''' </summary>
    Public ReadOnly Property PanelID() As String
        Get
            Dim IsPanel As Boolean

            IsPanel = Me.Parent IsNot Nothing AndAlso Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel)

            If IsPanel Then
                Return CType(Me.Parent, Cydalio.Win.Controls.SmartPanel).PanelID
            Else
                Return Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the name of a parent whose exact type is SmartPanel; otherwise returns the fixed
    ''' text "PowerPanels".
    ''' </summary>
    Public ReadOnly Property PanelName() As String
        Get
            Dim IsPanel As Boolean

            IsPanel = Me.Parent IsNot Nothing AndAlso Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel)

            If IsPanel Then
                Return CType(Me.Parent, Cydalio.Win.Controls.SmartPanel).Name
            Else
                Return "PowerPanels"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the text of the parent SmartPanel's first header. Having no SmartPanel parent, no
    ''' headers, or an empty first header all fall back to "PowerPanels".
    ''' </summary>
    Public ReadOnly Property PanelCaption() As String
        Get
            Dim MyPanel As Cydalio.Win.Controls.SmartPanel
            Dim IsPanel As Boolean
            Dim HasCaption As Boolean

            IsPanel = Me.Parent IsNot Nothing AndAlso Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel)

            If IsPanel Then
                MyPanel = CType(Me.Parent, Cydalio.Win.Controls.SmartPanel)
                IsPanel = MyPanel.CPHeaders.Count > 0

                If IsPanel Then
                    HasCaption = Not String.IsNullOrEmpty(MyPanel.CPHeaders(0).Text)

                    If HasCaption Then
                        Return MyPanel.CPHeaders(0).Text
                    End If
                End If
            End If

            Return "PowerPanels"
        End Get
    End Property

#Region " Themes "
    ''' <summary>
    ''' Recreates the grid's named styles each time it runs. For every style it removes any existing
    ''' grid style with that name, then either parses the string saved in PivotStyles or, when none
    ''' is saved, builds the default and saves its BuildString into PivotStyles. After the first run
    ''' every style has a saved string, so later runs take the parse branch and keep any edited
    ''' strings.
    ''' </summary>
    Protected Sub PrepareTableStyles()
        Dim MyPivotStyle As PivotStyle
        Dim MyCellStyle As CellStyle
        Dim MyStylesExists As Boolean
        Dim EmptyPivotStyle As Boolean

        'Remove the existing styles -----------------------
        MyStylesExists = Not Styles("FixedRowHeaderStyle") Is Nothing
        If MyStylesExists Then
            Styles.Remove("FixedRowHeaderStyle")
        End If

        MyStylesExists = Not Styles("FixedColumnHeaderStyle") Is Nothing
        If MyStylesExists Then
            Styles.Remove("FixedColumnHeaderStyle")
        End If

        MyStylesExists = Not Styles("DataStyle") Is Nothing
        If MyStylesExists Then
            Styles.Remove("DataStyle")
        End If

        MyStylesExists = Not Styles(GRID_KPI_GROUP_STYLE) Is Nothing
        If MyStylesExists Then
            Styles.Remove(GRID_KPI_GROUP_STYLE)
        End If

        MyStylesExists = Not Styles(GRID_KPI_GROUP2_STYLE) Is Nothing
        If MyStylesExists Then
            Styles.Remove(GRID_KPI_GROUP2_STYLE)
        End If

        MyStylesExists = Not Styles(GRID_KPI_GROUP3_STYLE) Is Nothing
        If MyStylesExists Then
            Styles.Remove(GRID_KPI_GROUP3_STYLE)
        End If

        MyStylesExists = Not Styles(GRID_KPI_GROUP4_STYLE) Is Nothing
        If MyStylesExists Then
            Styles.Remove(GRID_KPI_GROUP4_STYLE)
        End If

        MyStylesExists = Not Styles(GRID_KPI_STYLE) Is Nothing
        If MyStylesExists Then
            Styles.Remove(GRID_KPI_STYLE)
        End If

        MyPivotStyle = Nothing
        MyCellStyle = Nothing

        'Set the Fixed row style ---------------------------
        MyPivotStyle = PivotStyles("FixedRowHeaderStyle")

        ' A style counts as missing when the entry is absent, or its Value is Nothing or an empty
        ' string.
        EmptyPivotStyle = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(MyPivotStyle.Value)

        If EmptyPivotStyle Then
            MyCellStyle = Styles.Add("FixedRowHeaderStyle")

            MyCellStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
            MyCellStyle.BackColor = SystemColors.ControlLight
            MyCellStyle.ForeColor = SystemColors.ControlText
            MyCellStyle.TextAlign = TextAlignEnum.CenterCenter
            MyCellStyle.WordWrap = True
            MyCellStyle.Border.Color = Color.DarkGray
            MyCellStyle.Border.Direction = BorderDirEnum.Both
            MyCellStyle.Border.Style = BorderStyleEnum.Flat
            MyCellStyle.Border.Width = 1

            ' Saving the built string here is what makes the next call parse the style instead of
            ' rebuilding the defaults.
            PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), MyCellStyle.BuildString)
        Else
            MyCellStyle = Styles.Add("FixedRowHeaderStyle")
            MyCellStyle.ParseString(MyPivotStyle.Value)
        End If

        'Set the Fixed column style ------------------------
        MyPivotStyle = PivotStyles("FixedColumnHeaderStyle")

        EmptyPivotStyle = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(MyPivotStyle.Value)

        If EmptyPivotStyle Then
            MyCellStyle = Styles.Add("FixedColumnHeaderStyle")

            MyCellStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
            MyCellStyle.BackColor = SystemColors.ControlLight
            MyCellStyle.ForeColor = SystemColors.ControlText
            MyCellStyle.TextAlign = TextAlignEnum.LeftCenter
            MyCellStyle.WordWrap = True
            MyCellStyle.Border.Color = Color.DarkGray
            MyCellStyle.Border.Direction = BorderDirEnum.Both
            MyCellStyle.Border.Style = BorderStyleEnum.Flat
            MyCellStyle.Border.Width = 1
            MyCellStyle.ImageAlign = ImageAlignEnum.RightCenter

            PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), MyCellStyle.BuildString)
        Else
            MyCellStyle = Styles.Add("FixedColumnHeaderStyle")
            MyCellStyle.ParseString(MyPivotStyle.Value)
        End If

        'Set the data style --------------------------------
        MyPivotStyle = PivotStyles("DataStyle")

        EmptyPivotStyle = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(MyPivotStyle.Value)

        ' DataStyle must exist before the KPI styles below, because each of them starts from a
        ' MergeWith of it.
        If EmptyPivotStyle Then
            MyCellStyle = Styles.Add("DataStyle")

            MyCellStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
            MyCellStyle.BackColor = Color.White
            MyCellStyle.ForeColor = SystemColors.ControlText
            MyCellStyle.TextAlign = TextAlignEnum.RightCenter
            MyCellStyle.Border.Color = Color.LightGray
            MyCellStyle.Border.Direction = BorderDirEnum.Both
            MyCellStyle.Border.Style = BorderStyleEnum.Flat
            MyCellStyle.Border.Width = 1

            PivotStyles.SetProperty("DataStyle", GetType(String), MyCellStyle.BuildString)
        Else
            MyCellStyle = Styles.Add("DataStyle")
            MyCellStyle.ParseString(MyPivotStyle.Value)
        End If

        'Set the KPI group style ---------------------------
        MyPivotStyle = PivotStyles(GRID_KPI_GROUP_STYLE)

        EmptyPivotStyle = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(MyPivotStyle.Value)

        If EmptyPivotStyle Then
            MyCellStyle = Styles.Add(GRID_KPI_GROUP_STYLE)
            ' The group style starts from DataStyle's settings and then overrides the colors,
            ' border and image alignment.
            MyCellStyle.MergeWith(Styles("DataStyle"))

            MyCellStyle.BackColor = Color.FromArgb(0, 176, 80)
            MyCellStyle.ForeColor = Color.White
            MyCellStyle.Border.Color = Color.DarkGray
            MyCellStyle.Border.Style = BorderStyleEnum.Flat
            MyCellStyle.ImageAlign = ImageAlignEnum.CenterCenter

            PivotStyles.SetProperty(GRID_KPI_GROUP_STYLE, GetType(String), MyCellStyle.BuildString)
        Else
            MyCellStyle = Styles.Add(GRID_KPI_GROUP_STYLE)
            MyCellStyle.ParseString(MyPivotStyle.Value)
        End If

        ' This key equals GRID_KPI_GROUP_STYLE, so the PivotStyles entry read here is the one the
        ' group block above has just filled or parsed.
        MyPivotStyle = PivotStyles(GRID_KPI_GROUP2_STYLE)

        EmptyPivotStyle = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(MyPivotStyle.Value)

        If EmptyPivotStyle Then
            MyCellStyle = Styles.Add(GRID_KPI_GROUP2_STYLE)
            MyCellStyle.MergeWith(Styles("DataStyle"))

            MyCellStyle.BackColor = Color.FromArgb(247, 150, 70)
            MyCellStyle.ForeColor = Color.Black
            MyCellStyle.Border.Color = Color.White
            MyCellStyle.Border.Style = BorderStyleEnum.Flat

            PivotStyles.SetProperty(GRID_KPI_GROUP2_STYLE, GetType(String), MyCellStyle.BuildString)
        Else
            MyCellStyle = Styles.Add(GRID_KPI_GROUP2_STYLE)
            MyCellStyle.ParseString(MyPivotStyle.Value)
        End If

        'Set the KPI style ---------------------------------
        MyPivotStyle = PivotStyles(GRID_KPI_STYLE)

        EmptyPivotStyle = MyPivotStyle Is Nothing OrElse MyPivotStyle.Value Is Nothing OrElse String.IsNullOrEmpty(MyPivotStyle.Value)

        If EmptyPivotStyle Then
            MyCellStyle = Styles.Add(GRID_KPI_STYLE)
            ' The KPI style is DataStyle with centered images, used by the status and trend cells
            ' in KPI rows.
            MyCellStyle.MergeWith(Styles("DataStyle"))

            MyCellStyle.ImageAlign = ImageAlignEnum.CenterCenter

            PivotStyles.SetProperty(GRID_KPI_STYLE, GetType(String), MyCellStyle.BuildString)
        Else
            MyCellStyle = Styles.Add(GRID_KPI_STYLE)
            MyCellStyle.ParseString(MyPivotStyle.Value)
        End If

    End Sub
#End Region

    ''' <summary>
    ''' An ordered list of KPISetter entries. AddKPIs places entries with Insert at explicit
    ''' indexes, while Add appends only when no entry has the same ID, compared case-insensitively.
    ''' </summary>
    Private Class KPISetters
        Inherits CollectionBase


        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Returns the new entry's index or, for a duplicate ID, the index of the existing entry,
        ''' in which case nothing is added.
        ''' </summary>
        Public Function Add(ByVal MyCategory As KPISetter) As Integer
            Dim NewIndex As Integer
            Dim AllowToAdd As Boolean

            AllowToAdd = Not Me.CheckingExistingItem(MyCategory.ID)

            If AllowToAdd = True Then
                Me.Insert(Me.List.Count, MyCategory)
                NewIndex = Me.List.Count - 1
            Else
                NewIndex = Me.IndexOf(Me.Item(MyCategory.ID))
            End If

            Return NewIndex
        End Function

        Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As KPISetter)
            Me.List.Insert(MyIndex, MyCategory)
        End Sub


        Public Default ReadOnly Property Item(ByVal Index As Integer) As KPISetter
            Get
                Return CType(Me.List.Item(Index), KPISetter)
            End Get
        End Property

        ''' <summary>
        ''' A linear, case-insensitive search by ID that returns the first match. It returns Nothing
        ''' when nothing matches, including for an empty list.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal MyNetworkName As String) As KPISetter
            Get
                Dim TheItem As KPISetter
                Dim MyEnum As IEnumerator
                Dim MyItemFound As KPISetter, MyFound As Boolean

                MyEnum = Me.List.GetEnumerator

                While MyEnum.MoveNext

                    MyItemFound = MyEnum.Current
                    MyFound = MyItemFound.ID.ToUpper.Equals(MyNetworkName.ToUpper)
                    If MyFound Then
                        Exit While
                    End If
                End While

                If MyFound Then
                    TheItem = MyItemFound
                Else
                    TheItem = Nothing
                End If

                Return TheItem
            End Get
        End Property

        Public Sub Remove(ByVal Category As KPISetter)
            Me.List.Remove(Category)
        End Sub

        Public Function Contains(ByVal Category As KPISetter) As Boolean
            Return Me.List.Contains(Category)
        End Function

        ''' <summary>
        ''' Returns True when any entry's ID equals Key ignoring case; an empty list gives False.
        ''' </summary>
        Private Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim Val As Boolean
            Dim I As Integer
            Dim TheItem As KPISetter
            Dim LastIndex As Integer
            Dim FirstIndex As Integer

            Dim Empty As Boolean

            If Me.Count <= 0 Then
                Empty = True
            Else
                Empty = False
            End If

            If Empty = True Then
                Val = False
            Else
                LastIndex = Me.Count - 1
                FirstIndex = 0

                For I = FirstIndex To LastIndex
                    TheItem = Me.Item(I)

                    If TheItem.ID.ToUpper.Equals(Key.ToUpper) Then
                        Val = True
                        Exit For
                    End If
                Next
            End If

            Return Val
        End Function


        Protected Overridable Overloads Function IndexOf(ByVal MyValue As Object) As Integer
            Return Me.List.IndexOf(MyValue)
        End Function
    End Class

    ''' <summary>
    ''' One display row: its grid index at insertion time, the cube, group or KPI object it shows,
    ''' its indent prefix and an ID.
    ''' </summary>
    Private Class KPISetter
        Private mvarIndex As Integer
        Private mvarKPI As Object
        Private mvarSpace As Object
        Private mvarID As Object

        Public Sub New()
            MyBase.New()
            mvarIndex = 0
            mvarKPI = Nothing
            mvarSpace = String.Empty
            ' The default constructor assigns a fresh GUID as the ID; the four-argument
            ' constructor replaces it with the object's own ID.
            mvarID = Cydalio.Common.Strings.GuidHelper.GetGUID(False, False)
        End Sub

        Public Sub New(ByVal MyIndex As Integer, ByVal MyKPI As Object, ByVal MySpace As String, ByVal MyID As String)
            Me.New()
            mvarIndex = MyIndex
            mvarKPI = MyKPI
            mvarSpace = MySpace
            mvarID = MyID
        End Sub

        Public Property Index() As Integer
            Get
                Return mvarIndex
            End Get
            Set(ByVal value As Integer)
                mvarIndex = value
            End Set
        End Property

        Public Property KPI() As Object
            Get
                Return mvarKPI
            End Get
            Set(ByVal value As Object)
                mvarKPI = value
            End Set
        End Property

        Public Property Space() As String
            Get
                Return mvarSpace
            End Get
            Set(ByVal value As String)
                mvarSpace = value
            End Set
        End Property

        Public Property ID() As String
            Get
                Return mvarID
            End Get
            Set(ByVal value As String)
                mvarID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Returns MyIndex copies of KPI_SPACE: 0 gives an empty string, 1 gives five spaces and 3
    ''' gives fifteen. A negative value skips the loop and also gives an empty string. MyIndex is
    ''' passed ByRef but is not changed.
    ''' </summary>
    Private Function GetSpace(ByRef MyIndex As Integer) As String
        Dim MySpace As String
        Dim I As Integer, FindSpace As Boolean

        MySpace = String.Empty

        FindSpace = MyIndex = 0

        If FindSpace Then
            Return MySpace
        Else
            FindSpace = MyIndex = 1

            If FindSpace Then
                Return KPI_SPACE
            Else
                For I = 1 To MyIndex
                    MySpace = MySpace & KPI_SPACE
                Next

                Return MySpace
            End If
        End If
    End Function
End Class
End Namespace
