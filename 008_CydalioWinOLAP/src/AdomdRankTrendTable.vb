Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    Public NotOverridable Overrides Sub ExecuteInternally()
        Dim MDX As String
        ' Cleared first, so every early exit below leaves the display marked unavailable.
        mvarIsDisplayAvailable = False
        If Me.RSData Is Nothing Then Exit Sub
        Try
            MDX = DirectCast(Me.RSData.MDXQuery, String)
            If String.IsNullOrEmpty(MDX) Then Exit Sub
            ' Only one result object is held; the previous one is disposed before it is
            ' replaced.
            If Me.AdomdMDXResult IsNot Nothing Then
                Me.AdomdMDXResult.Dispose()
            End If
            Me.AdomdMDXResult = New Cydalio.Connectors.Olap.AdomdMDXResult(DirectCast(Me.Cube, Cydalio.Connectors.Olap.Cube))
            Me.AdomdMDXResult.MDX = MDX
            ' The query is started in the background with events on, so Execute returns before
            ' results arrive.
            Me.AdomdMDXResult.ExecuteAsync = True
            Me.AdomdMDXResult.RaiseEvents = True
            Me.AdomdMDXResult.Execute()
            System.Threading.Thread.Sleep(200)
        Catch ex As Exception
        End Try
    End Sub

    Public NotOverridable Overrides Sub ExecuteQuery()
        Select Case Me.QueryMode
            Case QueryUsageMode.Create
                RankTrendQuery()
            Case QueryUsageMode.Refresh
                RankTrendWithCustomerQuery()
        End Select
    End Sub

    Public Overrides ReadOnly Property IsExecuting As Boolean
        Get
            Try
                If Me.AdomdMDXResult IsNot Nothing Then
                    Return Me.AdomdMDXResult.IsExecuting
                End If
            Catch ex As Exception
            End Try
            ' False when there is no result object or reading its state throws.
            Return False
        End Get
    End Property

    Public Overrides Sub RefreshQuery()
        If Me.History.Count <= 0 Then Exit Sub
        ' History recording stays off on the Run path; every other exit turns it back on.
        mvarHistoryOn = False

        Try
            ' The newest history entry is the last one.
            Dim Index As Integer = Me.History.Count - 1
            Dim historyObject As PivotHistory = Me.History.Item(Index)
            If historyObject Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If
            If historyObject.Solution Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            mvarCurrentHistoryIndex = historyObject.MyIconIndex
            Dim returnFlag = True
            ' Exact type match only; a subclass of RSData falls to the Else branch.
            If returnFlag = (historyObject.Solution.GetType Is GetType(RSData)) Then
                If historyObject.MySource IsNot Nothing Then mvarDataSource = DirectCast(historyObject.MySource, Cydalio.Solutions.DataSource)
                Dim oVar As RSData = DirectCast(historyObject.Solution, RSData)
                ' Run works on a clone, not on the object stored in the history entry.
                mvarRSData = DirectCast(oVar.Clone, RSData)
                Me.Run()  'refresh RSData
            Else
                mvarHistoryOn = True
            End If
        Catch ex As Exception
            mvarHistoryOn = True
        End Try

    End Sub

    Public Overrides Sub SaveQuery(MySource As Object, Optional ByVal MyIncludeAll As Boolean = True)
        If MySource Is Nothing Then Exit Sub
        ' Exact type match only; subclasses of RankQuadrantQuery are ignored.
        If MySource.GetType IsNot GetType(RankQuadrantQuery) Then Exit Sub

        Try
            SaveAllTimeQuery(DirectCast(MySource, RankQuadrantQuery))
            SaveAllTimeWithCustomerQuery(DirectCast(MySource, RankQuadrantQuery))
            SaveRFMNQuery(DirectCast(MySource, RankQuadrantQuery))
            SaveRFMNWithCustomerQuery(DirectCast(MySource, RankQuadrantQuery))
            SaveTrendQuery(DirectCast(MySource, RankQuadrantQuery))
        Catch ex As Exception
        End Try

        ' Kept in its own Try so the commission is still saved when a query save above throws.
        Try
            SaveCommission(DirectCast(MySource, RankQuadrantQuery).Commission)
        Catch ex As Exception
        End Try

    End Sub

    Protected Overrides Sub OnGridLeftMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim myCol As Integer
        Dim myRow As Integer

        ' Clicks are ignored while a query is running.
        If Me.IsExecuting Then Exit Sub
        If Me.MouseRow < 0 Then Exit Sub
        If Me.MouseCol < 0 Then Exit Sub
        myRow = Me.MouseRow
        myCol = Me.MouseCol
        If Me.GetCellData(myRow, myCol) Is Nothing Then Exit Sub

        Dim returnFlag = True
        ' Only cells holding an RSMember exactly raise the column-header filter event.
        If returnFlag = (Me.GetCellData(myRow, myCol).GetType Is GetType(RSMember)) Then
            Me.OnPropertyChanged(Me, RankTrendTableEvents.FilterByColumnHeader, Me.GetCellData(myRow, myCol))
        End If
    End Sub

    Protected Overrides Sub OnOwnerDrawCell(ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs)
        '*****************************************************
        Dim MyCellStyle As C1.Win.C1FlexGrid.CellStyle
        MyBase.OnOwnerDrawCell(e)
        MyCellStyle = Me.GetCellStyle(e.Row, e.Col)
        If MyCellStyle Is Nothing = False Then

            ' Both graph styles draw through DrawDataGraph; drawing stops once a call marks
            ' the cell handled.
            If MyCellStyle.Name.Equals("DataStyleRankGraph") AndAlso Me.Columns(e.Col).ShowGraph Then
                DrawDataGraph(e)
                If e.Handled Then Exit Sub
            End If

            If MyCellStyle.Name.Equals("DataStyleDataGraph") AndAlso Me.Columns(e.Col).ShowGraph Then
                DrawDataGraph(e)
                If e.Handled Then Exit Sub
            End If
        End If

        '***********************************************************************
    End Sub

End Class
