
' Fills a grid with the records that an Analysis Services drillthrough command returns for an OLAP
' action. CreateInstance builds the table and attaches the action. ExecuteQuery later reads from
' that action the cube, the database connection string and the command text bounded by MaxRows.
' ExecuteQuery builds a header row from the reader's schema table, then adds one grid row per
' record behind a leading row-number column. CancelQuery, RefreshQuery and SaveQuery do nothing
' here.
Partial Public Class AdomdDrillThroughTable
    Inherits DrillThroughTable



#Region "Creation"

    Public Sub New(ByVal MySource As PivotTable)
        MyBase.New(MySource)
    End Sub

#End Region

#Region "Built In"

    Public Shared Function CreateInstance(ByVal MySource As PivotTable, _
                                   ByVal MyAction As Connectors.Olap.Action) As DrillThroughTable


        Dim myTable As AdomdDrillThroughTable


        myTable = New AdomdDrillThroughTable(MySource)


        ' ExecuteQuery reads the cube, the connection and the command from this action, so it must
        ' be assigned before any query runs.
        myTable.Action = MyAction

        Return myTable


    End Function

#End Region



#Region " Properties "

#End Region

#Region " Methods "

    Public Overrides Sub CancelQuery()

    End Sub

    ''' <summary>
    ''' Clears the grid, then fills it from a new connection each call; any exception is passed
    ''' to the caller and leaves the grid as far as it got.
    ''' </summary>
    Public Overrides Sub ExecuteQuery()

        GridCommon.ClearGrid(Me)

        ' Missing cube or connection ends the call after the clear, so the grid is left empty and
        ' no query is sent.
        If Me.Action.Cube Is Nothing Then Exit Sub

        If Me.Action.Cube.Database.ActiveConnection Is Nothing Then Exit Sub

        Dim myAdomdDataReader As Microsoft.AnalysisServices.AdomdClient.AdomdDataReader

        ' MaxRows is handed to the action so that the command text itself limits how many rows
        ' come back; an empty result skips the connection entirely.
        Dim strDrillthroughCommand As String = Me.Action.DrillthroughCommand(MaxRows)
        If String.IsNullOrEmpty(strDrillthroughCommand) Then Exit Sub

        Dim intRow As Integer

        Dim myTable As DataTable
        Dim dataRow As DataRow
        Dim cols As C1.Win.C1FlexGrid.ColumnCollection

        Dim StyleHeaderRow As C1.Win.C1FlexGrid.CellStyle
        Dim StyleHeaderCol As C1.Win.C1FlexGrid.CellStyle
        Dim StyleData As C1.Win.C1FlexGrid.CellStyle

        Using myAdomdConnection As New Microsoft.AnalysisServices.AdomdClient.AdomdConnection

            With myAdomdConnection
                ' A fresh connection is opened from the database's connection string on each call
                ' and disposed when the Using block ends.
                .ConnectionString = Me.Action.Cube.Database.ConnectionString
                .Open()
            End With

            Using myAdomdCommand As New Microsoft.AnalysisServices.AdomdClient.AdomdCommand(strDrillthroughCommand)

                With myAdomdCommand

                    .CommandType = CommandType.Text
                    ' A timeout of 0 lets the command wait without limit, and CancelQuery is
                    ' empty, so a slow drillthrough blocks until the server answers.
                    .CommandTimeout = 0
                    .Connection = myAdomdConnection
                    myAdomdDataReader = .ExecuteReader()

                End With

                If Not myAdomdDataReader Is Nothing Then


                    ' The schema table holds one row per result column; the first field of each
                    ' schema row supplies the header text below.
                    myTable = myAdomdDataReader.GetSchemaTable()

                    ' Without schema rows no styles are prepared and the grid stays as cleared.
                    If Not myTable Is Nothing AndAlso Not myTable.Rows Is Nothing AndAlso myTable.Rows.Count > 0 Then

                        Me.PrepareTableStyles()

                        StyleHeaderRow = Me.Styles("FixedRowHeaderStyle")
                        StyleHeaderCol = Me.Styles("FixedColumnHeaderStyle")
                        StyleData = Me.Styles("DataStyle")

                        ' Each style is created here only when PrepareTableStyles has not already
                        ' registered one under that name.
                        If StyleHeaderRow Is Nothing Then
                            StyleHeaderRow = Me.Styles.Add("FixedRowHeaderStyle")
                            StyleHeaderRow.Font = New Font(MyBase.Font, FontStyle.Regular)
                            StyleHeaderRow.BackColor = SystemColors.ControlLight
                            StyleHeaderRow.ForeColor = SystemColors.ControlText
                            StyleHeaderRow.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                        End If

                        If StyleHeaderCol Is Nothing Then
                            StyleHeaderCol = Me.Styles.Add("FixedColumnHeaderStyle")
                            StyleHeaderCol.Font = New Font(MyBase.Font, FontStyle.Regular)
                            StyleHeaderCol.BackColor = SystemColors.ControlLight
                            StyleHeaderCol.ForeColor = SystemColors.ControlText
                            StyleHeaderCol.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                        End If

                        If StyleData Is Nothing Then
                            StyleData = Me.Styles.Add("DataStyle")
                            StyleData.Font = New Font(MyBase.Font, FontStyle.Regular)
                            StyleData.BackColor = Color.White
                            StyleData.ForeColor = SystemColors.ControlText
                            StyleData.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        End If

                        ' Redraw is suspended while rows are added, and the Finally resumes it
                        ' even if reading throws.
                        Me.BeginUpdate()
                        Try

                            ' Set columns
                            Me.Rows.Count = 0
                            Me.Rows.Fixed = 0

                            Me.Cols.Count = 0
                            Me.Cols.Fixed = 0

                            Me.Clear()

                            ' Row 0 is the fixed header row and column 0 the fixed row-number
                            ' column, so reader field i lands in grid column i + 1.
                            Me.Rows.Count = 1
                            Me.Cols.Count = 1
                            Me.Rows.Fixed = 1
                            Me.Cols.Fixed = 1

                            Me.Rows(0).Style = StyleHeaderRow

                            Me.Cols(0).Style = StyleHeaderCol
                            Me.Cols(0).Width = 50

                            For Each dataRow In myTable.Rows
                                cols = Me.Cols
                                ' For example, with three schema rows the column count goes from 1
                                ' to 4, putting the headers in columns 1 to 3.
                                cols.Count += 1
                                Me(0, Me.Cols.Count - 1) = dataRow(0)
                            Next

                            Do While (myAdomdDataReader.Read())

                                With Me.Rows

                                    .Count += 1

                                    For intRow = 0 To myAdomdDataReader.FieldCount - 1

                                        ' The row number equals the grid row index, so the first
                                        ' record shows 1 because row 0 holds the headers.
                                        Me(Me.Rows.Count - 1, 0) = Me.Rows.Count - 1

                                        Me(Me.Rows.Count - 1, intRow + 1) = myAdomdDataReader(intRow)

                                        Me.SetCellStyle(Me.Rows.Count - 1, intRow + 1, StyleData)

                                    Next

                                End With

                            Loop

                            ' Every column is sized to its contents, including column 0, whose
                            ' width was set to 50 above.
                            For intRow = 0 To Me.Cols.Count - 1

                                Me.AutoSizeCol(intRow)

                            Next

                            Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn

                        Finally
                            Me.EndUpdate()
                        End Try


                        ' The reader is closed before the Using blocks dispose the command and the
                        ' connection.
                        If Not myAdomdDataReader.IsClosed Then
                            myAdomdDataReader.Close()
                        End If

                        myAdomdDataReader = Nothing

                    End If

                End If

            End Using

        End Using

    End Sub

    Public Overrides Sub RefreshQuery()

    End Sub

    ''' <summary>
    ''' Neither parameter is used.
    ''' </summary>
    Public Overrides Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True)

        'no action taken here

    End Sub


#End Region


End Class
