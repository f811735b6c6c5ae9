' Shows an OLAP drill-through result in a ribbon form. The caller sets the action and colour
' schema, calls InitialiseControls to host a DrillThroughSource grid, and then shows the form. On
' the first Shown event and on each Execute click, ExecuteQuery builds the drill-through statement
' from the action and runs it over a new ADOMD connection. It then rebuilds the grid with a header
' row of column names, a numbered first column and one row per record. The export button passes
' the filled grid to ExportToExcelEvent handlers, and ColorSchema maps between the form's ribbon
' VisualStyle and the shared colour enum.
Imports Cydalio.Common.Constants
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports Cydalio.Connectors
Imports Cydalio.Common
Namespace Source
Public Class OlapDrillThrough
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema
    ''' <summary>
    ''' Backing field for both OlapAction and the read-only Action, so a value set through one is
    ''' what the other returns.
    ''' </summary>
    Private mvarAction As Connectors.Olap.Action
    ''' <summary>
    ''' Starts False in the constructor and becomes True on the first Shown event, so that event
    ''' runs the query only once.
    ''' </summary>
    Private mvarFirstPass As Boolean
    ''' <summary>
    ''' Created in InitialiseControls, filled by ExecuteQuery and passed to export handlers.
    ''' </summary>
    Private DrillThroughSource As DrillThroughSource
    Private mvarPivotTable As PivotTable
    Public Sub New(ByVal MyPivotTable As PivotTable)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        If MyPivotTable.ImageList32 IsNot Nothing Then
            ' The export button's large image is replaced only when the pivot table supplies an
            ' ImageList32. Otherwise it keeps its designer image.
            Me.RBExportToExcel.LargeImage = MyPivotTable.ImageList32.Images(26)
        End If
        mvarFirstPass = False
    End Sub
    Public Property OlapAction() As Connectors.Olap.Action
        Get
            Return mvarAction
        End Get
        Set(ByVal value As Connectors.Olap.Action)
            mvarAction = value
        End Set
    End Property

    ''' <summary>
    ''' Call this before the form is shown. Otherwise DrillThroughSource is Nothing and the query
    ''' fails with an error message. The colour schema is read once here, so set
    ''' ColorSchema first.
    ''' </summary>
    Public Sub InitialiseControls()
        'Flexgrid to display the results
        DrillThroughSource = New Cydalio.Win.OLAP.Source.DrillThroughSource

        DrillThroughSource.ColorSchema = Me.ColorSchema
        DrillThroughSource.Dock = DockStyle.Fill
        DrillThroughSource.Parent = Me.PageDrillThroughSource
        Me.PageDrillThroughSource.Controls.Add(DrillThroughSource)
    End Sub


    Public ReadOnly Property Action() As Connectors.Olap.Action
        Get
            Return mvarAction
        End Get
    End Property

    Private Sub ExecuteQuery()
        ' Every failure, including one raised inside the reader loop, is reported to the user in
        ' a message.
        Try
            If Me.Action.Cube Is Nothing Then Return
            If Me.Action.Cube.Database.ActiveConnection Is Nothing Then Return
            ' The row limit comes from the RNBMaxRows spinner, rounded to an Integer. An empty or
            ' null statement ends the run silently, as a missing cube or connection does above.
            Dim Stmt As String = Me.Action.DrillthroughCommand(CInt(Me.RNBMaxRows.Value))
            If String.IsNullOrEmpty(Stmt) Then Return
            ' A separate connection is opened from the cube database's connection string for each
            ' run. The Using blocks close it and the command even when reading fails.
            Using adomdConnection As New AdomdConnection
                adomdConnection.ConnectionString = Me.Action.Cube.Database.ConnectionString
                adomdConnection.Open()
                Using adomdCommand As New AdomdCommand(Stmt)

                    adomdCommand.CommandType = CommandType.Text

                    ' Zero lets a long drill-through run without a client-side timeout.
                    adomdCommand.CommandTimeout = 0
                    adomdCommand.Connection = adomdConnection
                    Dim dr As AdomdDataReader = adomdCommand.ExecuteReader()

                    If dr IsNot Nothing Then
                        ' The schema table has one row per result column. It decides whether the
                        ' grid is touched at all, so an empty schema leaves the previous result on
                        ' screen.
                        Dim s As DataTable = dr.GetSchemaTable
                        If (s IsNot Nothing) AndAlso (s.Rows IsNot Nothing) AndAlso (s.Rows.Count > 0) Then

                            With Me.DrillThroughSource

                                .PrepareTableStyles()

                                ' Styles are looked up by name and created only when missing, so
                                ' repeated runs reuse the same CellStyle objects.
                                Dim fh As C1.Win.C1FlexGrid.CellStyle = CType(.Styles("FixedRowHeaderStyle"), CellStyle)
                                Dim fv As C1.Win.C1FlexGrid.CellStyle = CType(.Styles("FixedColumnHeaderStyle"), CellStyle)
                                Dim dt As C1.Win.C1FlexGrid.CellStyle = CType(.Styles("DataStyle"), CellStyle)
                                If fh Is Nothing Then
                                    fh = .Styles.Add("FixedRowHeaderStyle")
                                    fh.Font = New Font(.Font, FontStyle.Regular)
                                    fh.BackColor = SystemColors.ControlLight
                                    fh.ForeColor = SystemColors.ControlText
                                    fh.TextAlign = TextAlignEnum.CenterCenter
                                End If

                                If fv Is Nothing Then
                                    fv = .Styles.Add("FixedColumnHeaderStyle")
                                    fv.Font = New Font(.Font, FontStyle.Regular)
                                    fv.BackColor = SystemColors.ControlLight
                                    fv.ForeColor = SystemColors.ControlText
                                    fv.TextAlign = TextAlignEnum.LeftCenter
                                End If

                                If dt Is Nothing Then
                                    dt = .Styles.Add("DataStyle")
                                    dt.Font = New Font(.Font, FontStyle.Regular)
                                    dt.BackColor = Color.White
                                    dt.ForeColor = SystemColors.ControlText
                                    dt.TextAlign = TextAlignEnum.RightCenter
                                End If


                                ' EndUpdate sits in the Finally block, so the grid repaints again
                                ' even if reading a record throws.
                                .BeginUpdate()
                                Try

                                ' Setting the counts to zero first discards every earlier row,
                                ' column and fixed area before the grid is rebuilt.
                                .Rows.Count = 0
                                .Rows.Fixed = 0
                                .Cols.Count = 0
                                .Cols.Fixed = 0

                                .Clear()
                                .Rows.Count = 1
                                .Cols.Count = 1

                                ' Row 0 holds the column names and column 0 holds the record
                                ' numbers. Both stay fixed while the grid scrolls.
                                .Rows.Fixed = 1
                                .Cols.Fixed = 1
                                .Rows(0).Style = fh
                                .Cols(0).Style = fv
                                .Cols(0).Width = 50

                                'Got the column names

                                For Each myRow As DataRow In s.Rows
                                    .Cols.Count += 1
                                    ' The first field of each schema row, the column name, goes
                                    ' into the header row. For three result columns, the grid
                                    ' grows from 1 to 4 columns.
                                    .Item(0, .Cols.Count - 1) = myRow(0)
                                Next


                                While dr.Read()
                                    .Rows.Count += 1
                                    For i As Integer = 0 To dr.FieldCount - 1
                                        ' The row number written is the grid row index. With two
                                        ' records, the data rows are 1 and 2, numbered 1 and 2.
                                        .Item(.Rows.Count - 1, 0) = .Rows.Count - 1
                                        ' Field i goes into column i + 1 because column 0 is the
                                        ' number column.
                                        .Item(.Rows.Count - 1, i + 1) = dr.Item(i)
                                        .SetCellStyle(.Rows.Count - 1, i + 1, dt)

                                    Next
                                End While

                                ' Sizing runs after every record is loaded, so widths fit the
                                ' longest value, including the fixed number column.
                                For i As Integer = 0 To .Cols.Count - 1
                                    .AutoSizeCol(i)
                                Next

                                ' adjust column style and size
                                .AllowSorting = AllowSortingEnum.SingleColumn
                                Finally
                                .EndUpdate()
                                End Try

                                ' The reader is closed before the Using blocks dispose the command
                                ' and the connection.
                                If Not dr.IsClosed Then dr.Close()
                                dr = Nothing
                            End With

                        End If
                    End If

                End Using
            End Using
        Catch ex As Exception
            ' The error message box uses the form's caption as its title and this form as its
            ' owner.
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub RBExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBExecute.Click
        ExecuteQuery()
    End Sub

    ''' <summary>
    ''' The query runs here so results appear as soon as the form is visible, after
    ''' InitialiseControls has placed the grid.
    ''' </summary>
    Private Sub OlapDrillThrough_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        If Not mvarFirstPass Then
            mvarFirstPass = True

            ExecuteQuery()

        End If
    End Sub
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ' Any VisualStyle not listed is reported as Black.
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return ColorSchemaEnum.Black2010
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return ColorSchemaEnum.Blue2010
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return ColorSchemaEnum.Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return ColorSchemaEnum.Silver2010
                Case Else
                    Return ColorSchemaEnum.Black
            End Select

        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            ' A value outside the six listed cases leaves VisualStyle as it was.
            Select Case MyValue

                Case ColorSchemaEnum.Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case ColorSchemaEnum.Silver2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case ColorSchemaEnum.Blue2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case ColorSchemaEnum.Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case ColorSchemaEnum.Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case ColorSchemaEnum.Black2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black

            End Select

        End Set
    End Property

    ''' <summary>
    ''' Handlers receive the drill-through grid cast to its C1FlexGrid base type.
    ''' </summary>
    Public Event ExportToExcelEvent As ExportToExcelEventHandler
    Private Sub RBExportToExcel_Click(sender As System.Object, e As System.EventArgs) Handles RBExportToExcel.Click

        Try
            ' The event is raised only when the grid has at least one row. After a query that
            ' includes the header row.
            If Me.DrillThroughSource.Rows.Count <= 0 Then Return
            RaiseEvent ExportToExcelEvent(CType(Me.DrillThroughSource, C1.Win.C1FlexGrid.C1FlexGrid))

        Catch ex As Exception
        End Try

    End Sub
End Class
End Namespace
