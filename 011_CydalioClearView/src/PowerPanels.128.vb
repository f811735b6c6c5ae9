' Refreshes the status bar of the PowerPanels ribbon form so it describes the active document: its
' file name, its server, database and cube, and a summary of its rows, columns and cells.
' SetStatusBarMenus first resets every panel to placeholder text and default captions. It then
' returns early if there is no current document or the document has no content. Otherwise it
' branches on the runtime type of the content (pivot table, SQL table, DAX table, segmentation
' control or rank trend table) and fills the panels from that content's cube or query data source.
' Any early exit leaves the reset placeholders visible.
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions

Imports Cydalio.Common
Imports Cydalio.Common.Base
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls

Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls.Editors

#Region " PowerPanels  "
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPowerPanel, ISegmentationControlEvents, IPivotTableEvents, IRankTrendTableEvents, IDistributionAnalysisEvents
    Implements IDAXTableEvents, ISQLTableEvents
    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Update Status Bar
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------------------------------
    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus

        Dim activeDoc As IBaseDocument
        Dim status As RibbonLabel

        ' The reset runs before any check, so every early exit below shows placeholders rather
        ' than names left over from the previously active document.
        Me.SetPanelProgress("", True)
        Me.SBPanelInfo.Text = String.Empty

        Me.DocumentLabel.Text = "(" + My.Resources.NoDocumentText + ")"
        Me.SBPanelServer.Text = "(" + My.Resources.NoServerText + ")"
        Me.SBPanelDatabase.Text = "(" + My.Resources.NoDatabaseText + ")"
        Me.SBPanelCube.Text = "(" + My.Resources.NoCubeText + ")"

        Me.SBPanelServer.ToolTip = String.Empty
        Me.SBPanelDatabase.ToolTip = String.Empty
        Me.SBPanelCube.ToolTip = String.Empty

        ' An image is assigned only when none is set yet, so repeated refreshes keep whatever
        ' image is already there.
        If Me.DocumentLabel.SmallImage Is Nothing Then
            Me.DocumentLabel.SmallImage = Me.ImageList16.Images(23)
        End If

        If Me.SBPanelCube.SmallImage Is Nothing Then
            Me.SBPanelCube.SmallImage = Me.ImageList16.Images(34)
        End If

        Me.ServerCaptionLabel.Text = My.Resources.ServerCaption + ": "
        Me.DatabaseCaptionLabel.Text = My.Resources.DatabaseCaption + ": "
        Me.CubeCaptionLabel.Text = My.Resources.CubeCaption + ": "

        ' CurrentDocument is read once, and all later checks work on this same reference.
        activeDoc = Me.CurrentDocument

        If activeDoc Is Nothing Then
            Exit Sub
        End If

        If activeDoc.Content Is Nothing Then
            Exit Sub
        End If

        If Not (activeDoc.SolutionFile Is Nothing) Then
            ' Long names are cut to 35 characters plus "...": a 40-character name becomes the
            ' first 35 characters followed by the ellipsis, 38 characters in all. Names of 35
            ' characters or fewer are shown whole. With no solution file, the placeholder label
            ' stays.
            If activeDoc.SolutionFile.Name.Length > 35 Then
                Me.DocumentLabel.Text = activeDoc.SolutionFile.Name.Substring(0, System.Math.Min(35, activeDoc.SolutionFile.Name.Length)) + "..."
            Else
                Me.DocumentLabel.Text = activeDoc.SolutionFile.Name
            End If
        End If

        ' Select Case True tests each TypeOf case in order, and only the first match runs. Content
        ' of any other type keeps the reset panels; only the document label may have changed.
        Select Case True

            Case TypeOf activeDoc.Content Is PivotTable

                Dim pivotTbl As PivotTable
                pivotTbl = CType(activeDoc.Content, PivotTable)

                ' Pivot mode reads names from the cube behind PivotData. Query mode reads them
                ' from the query data source. Any other mode leaves the placeholders.
                If pivotTbl.QueryUsageMode = QueryUsageMode.Pivot Then

                    If pivotTbl.PivotData Is Nothing Then
                        Exit Sub
                    End If

                    Dim pivotCube As Cube
                    pivotCube = CType(pivotTbl.PivotData.Cube, Cube)

                    If pivotCube Is Nothing Then
                        Exit Sub
                    End If

                    Me.SBPanelServer.Text = pivotCube.Server.Name
                    Me.SBPanelDatabase.Text = pivotCube.Database.Name
                    Me.SBPanelCube.Text = pivotCube.Name
                    ' The cube tooltip is set only when a query data source exists. Otherwise it
                    ' stays empty from the reset.
                    If pivotTbl.QueryDataSource IsNot Nothing Then Me.SBPanelCube.ToolTip = pivotTbl.QueryDataSource.DisplayName

                    Dim pvtData As PivotData
                    pvtData = CType(pivotTbl.PivotData, PivotData)

                    ' The info text is built in three appends: rows, then columns, then cells. For
                    ' example, 10 rows, 4 columns and 40 cells give the rows caption with 10, a
                    ' comma, the columns caption with 4, a comma, and the cells caption with 40.
                    Me.SBPanelInfo.Text = My.Resources.RowsCaption + ": " + pvtData.RowCount.ToString + " ,"

                    status = Me.SBPanelInfo
                    status.Text = status.Text + My.Resources.ColumnsCaption + ": " + pvtData.ColumnCount.ToString + " ,"

                    status = Me.SBPanelInfo
                    status.Text = status.Text + My.Resources.CellsCaption + ": " + pvtData.CellCount.ToString

                ElseIf pivotTbl.QueryUsageMode = QueryUsageMode.Query Then

                    ' Query mode requires both a smart table from the cellset and a query data
                    ' source. If either is missing, the bar keeps its placeholders.
                    If pivotTbl.GetSmartTableFromCellset(False) Is Nothing Then
                        Exit Sub
                    End If

                    If pivotTbl.QueryDataSource Is Nothing Then
                        Exit Sub
                    End If

                    Me.SBPanelServer.Text = pivotTbl.QueryDataSource.ServerName
                    Me.SBPanelDatabase.Text = pivotTbl.QueryDataSource.DatabaseName
                    Me.SBPanelCube.Text = pivotTbl.QueryDataSource.CubeName
                    Me.SBPanelCube.ToolTip = ""

                    Me.SBPanelInfo.Text = My.Resources.RowsCaption + ": " + pivotTbl.GetSmartTableFromCellset(False).SmartRows.Count.ToString + " ,"

                    status = Me.SBPanelInfo
                    status.Text = status.Text + My.Resources.ColumnsCaption + ": " + pivotTbl.GetSmartTableFromCellset(False).SmartColumns.Count.ToString + " ,"

                    status = Me.SBPanelInfo
                    ' In this mode the cell count is computed as columns times rows, not read from
                    ' the data: 5 columns and 12 rows give 60.
                    status.Text = status.Text + My.Resources.CellsCaption + ": " + (pivotTbl.GetSmartTableFromCellset(False).SmartColumns.Count * pivotTbl.GetSmartTableFromCellset(False).SmartRows.Count).ToString

                End If

            Case TypeOf activeDoc.Content Is SQLTable

                Dim sqlTbl As SQLTable
                sqlTbl = CType(activeDoc.Content, SQLTable)

                ' The database object takes priority over the query data source for server and
                ' database names. The cube panel stays at its placeholder for SQL tables.
                If Not (sqlTbl.DBDatabase Is Nothing) Then
                    Me.SBPanelServer.Text = sqlTbl.DBDatabase.Server.Name
                    Me.SBPanelDatabase.Text = sqlTbl.DBDatabase.Name
                ElseIf Not (sqlTbl.QueryDataSource Is Nothing) Then
                    Me.SBPanelServer.Text = sqlTbl.QueryDataSource.ServerName
                    Me.SBPanelDatabase.Text = sqlTbl.QueryDataSource.DatabaseName
                End If

                ' Only rows and columns are reported here, so the info text ends with the trailing
                ' " ," separator.
                Me.SBPanelInfo.Text = My.Resources.RowsCaption + ": " + sqlTbl.Rows.Count.ToString + " ,"

                status = Me.SBPanelInfo
                status.Text = status.Text + My.Resources.ColumnsCaption + ": " + sqlTbl.Cols.Count.ToString + " ,"

            Case TypeOf activeDoc.Content Is DAXTable

                Dim daxTbl As DAXTable
                Dim daxCube As Cube

                daxTbl = CType(activeDoc.Content, DAXTable)
                ' Without a cube, the method exits before the counts are written, so the info
                ' panel stays empty.
                daxCube = CType(daxTbl.Cube, Cube)

                If daxCube Is Nothing Then
                    Exit Sub
                End If

                Me.SBPanelServer.Text = daxCube.Server.Name
                Me.SBPanelDatabase.Text = daxCube.Database.Name
                Me.SBPanelCube.Text = daxCube.Name

                Me.SBPanelInfo.Text = My.Resources.RowsCaption + ": " + daxTbl.Rows.Count.ToString + " ,"

                status = Me.SBPanelInfo
                status.Text = status.Text + My.Resources.ColumnsCaption + ": " + daxTbl.Cols.Count.ToString + " ,"

            Case TypeOf activeDoc.Content Is Cydalio.BIAnalysis.Segmentation.SegmentationControl

                Dim segCntrl As SegmentationControl
                segCntrl = CType(activeDoc.Content, Cydalio.BIAnalysis.Segmentation.SegmentationControl)

                Dim segData As SAData
                ' Segmentation content needs both its SAData and its cube to be present. This
                ' branch sets names and the tooltip but no info text.
                segData = CType(segCntrl.SAData, SAData)

                If segData Is Nothing Then
                    Exit Sub
                End If

                Dim segCube As Cube
                segCube = CType(segCntrl.Cube, Cube)

                If segCube Is Nothing Then
                    Exit Sub
                End If

                Me.SBPanelServer.Text = segCube.Server.Name
                Me.SBPanelDatabase.Text = segCube.Database.Name
                Me.SBPanelCube.Text = segCube.Name
                Me.SBPanelCube.ToolTip = segCntrl.QueryDataSource.DisplayName

            Case TypeOf activeDoc.Content Is RankTrendTable

                Dim rtTable As RankTrendTable
                Dim rtCube As Cube
                Dim data As RSData

                rtTable = CType(activeDoc.Content, RankTrendTable)
                ' Rank trend content likewise needs its RSData and its cube. Like the segmentation
                ' branch, it leaves the info panel empty.
                data = CType(rtTable.RSdata, RSData)

                If data Is Nothing Then
                    Exit Sub
                End If

                rtCube = CType(rtTable.Cube, Cube)

                If rtCube Is Nothing Then
                    Exit Sub
                End If

                Me.SBPanelServer.Text = rtCube.Server.Name
                Me.SBPanelDatabase.Text = rtCube.Database.Name
                Me.SBPanelCube.Text = rtCube.Name
                Me.SBPanelCube.ToolTip = rtTable.QueryDataSource.DisplayName

            ' Unrecognised content changes nothing further.
            Case Else

        End Select

    End Sub

End Class
#End Region
