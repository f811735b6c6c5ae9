Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' After a failed refresh, state check or cancel: the table is no longer busy and has no
    ''' result to display.
    ''' </summary>
    Private Sub ResetPivotTable()
        mvarIsDisplayAvailable = False
        Me.IsBusy = False
    End Sub

#Region " Execute "

    ''' <summary>Runs the table's own query: the parser builder's MDX, else the pivot data's; with parameters, on their current values (a reopened report's saved ones).</summary>
    Public NotOverridable Overrides Sub ExecuteQuery()
        If Me.PivotParameters.Count > 0 Then Me.ExecuteParameters() : Exit Sub
        Dim MyMdxCommand As String = Me.TableMdxCommand()
        If Not String.IsNullOrEmpty(MyMdxCommand) Then Me.ExecuteQuery(MyMdxCommand, False)
    End Sub

    ''' <summary>The table's own MDX: its parser builder's, else its pivot data's.</summary>
    Private Function TableMdxCommand() As String
        Return Me.CommandText
    End Function

    ''' <summary>Takes the builder (and the pivot data of its MDX), keeps it as the history's next step, then runs it.</summary>
    Public Overrides Sub ExecuteQuery(ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder)
        Me.ParseParserBuilder(MyParserBuilder)
        Me.OnPropertyChanged(Me, PivotTableEvents.LayoutChanged, Nothing)
        Me.ExecuteQuery()
    End Sub

    ''' <summary>The result of the query ExecuteQuery started: its cell set is kept and shown.</summary>
    Private Sub OnAdomdMDXResult_ExecuteComplete(ByRef MyCPAsynQuery As Cydalio.Connectors.Olap.IMDXResult) Handles mvarAdomdMDXResult.ExecuteComplete
        Me.IsBusy = False
        If MyCPAsynQuery Is Nothing OrElse MyCPAsynQuery.IsCancelled Then Exit Sub
        Me.OnExecutionCompleted(TryCast(MyCPAsynQuery.Result, Microsoft.AnalysisServices.AdomdClient.CellSet), MyCPAsynQuery.LastError, MyCPAsynQuery.IsInternalQuery, MyCPAsynQuery.Rebuild)
        If mvarIsDisplayAvailable Then Me.DisplayResults(MyCPAsynQuery.IsInternalQuery)
    End Sub

    ''' <summary>Keeps the cell set, its measures and axes; a query without one reports its error instead.</summary>
    Private Overloads Sub OnExecutionCompleted(ByVal MyCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet, ByVal MyLastError As Cydalio.Common.ErrorInfo.ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)
        mvarIsDisplayAvailable = False
        If MyCellSet Is Nothing Then
            Me.OnPropertyChanged(Me, PivotTableEvents.ExecutionError, MyLastError)
            Exit Sub
        End If
        Me.OnPropertyChanged(Me, PivotTableEvents.ExtractingCellSet, Nothing)
        mvarCellSet = MyCellSet
        Me.ExtractPivotMeasures()
        Me.ExtractPivotAxes()
        Me.ExtractPivotFilters()
        Me.OnPropertyChanged(Me, PivotTableEvents.ExtractedCellSet, Nothing)
        mvarIsDisplayAvailable = MyCellSet.Axes.Count > 0
        Me.OnPropertyChanged(Me, PivotTableEvents.ExecutionCompleted, Nothing)
        ' A step of the history has run: the history records the table's next steps again.
        If Not Me.IsHistoryOn Then Me.OnPropertyChanged(Me, PivotTableEvents.ResumeHistory, Nothing)
    End Sub

    ''' <summary>
    ''' The pivot data's measures are those of the kept cell set: each measure member on an axis
    ''' (else the cube's default measure) keeps its pivot measure, found by unique name, name or
    ''' caption, with the settings given to it (data bar, distribution, format); a missing one is
    ''' made over the table's cube with the cube measure's format, and one the result no longer
    ''' shows is dropped. The main window's measure menus and the grid's measure of a cell read them.
    ''' </summary>
    Private Sub ExtractPivotMeasures()
        Dim MyCube As Cydalio.Connectors.Olap.Cube = Me.Cube
        If mvarPivotData Is Nothing OrElse mvarCellSet Is Nothing OrElse MyCube Is Nothing Then Exit Sub
        Dim MyMeasures As Cydalio.Olap.Data.PivotMeasures = mvarPivotData.PivotMeasures
        Dim MyShown As New List(Of String())
        For Each MyAxis As Microsoft.AnalysisServices.AdomdClient.Axis In mvarCellSet.Axes
            For Each MyPosition As Microsoft.AnalysisServices.AdomdClient.Position In MyAxis.Positions
                For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In MyPosition.Members
                    If MyMember.UniqueName.StartsWith("[Measures].", StringComparison.OrdinalIgnoreCase) AndAlso Not MyShown.Exists(Function(S) S(0) = MyMember.UniqueName) Then MyShown.Add({MyMember.UniqueName, MyMember.Name, MyMember.Caption})
                Next
            Next
        Next
        If MyShown.Count = 0 AndAlso MyCube.DefaultMeasure IsNot Nothing Then MyShown.Add({MyCube.DefaultMeasure.UniqueName, MyCube.DefaultMeasure.Name, MyCube.DefaultMeasure.Caption})
        Dim IsShown As Func(Of String(), Cydalio.Olap.Data.PivotMeasure, Boolean) = Function(S, M) String.Equals(M.Name, S(0), StringComparison.OrdinalIgnoreCase) OrElse M.Name = S(1) OrElse M.Name = S(2)
        MyMeasures.RemoveAll(Function(M) Not MyShown.Exists(Function(S) IsShown(S, M)))
        For Each MyMeasure As String() In MyShown
            If MyMeasures.Exists(Function(M) IsShown(MyMeasure, M)) Then Continue For
            Dim MyPivotMeasure As New Cydalio.Olap.Data.PivotMeasure(MyCube) With {.Name = MyMeasure(0), .Caption = MyMeasure(2)}
            If MyPivotMeasure.Measure IsNot Nothing Then MyPivotMeasure.FormatString = MyPivotMeasure.Measure.FormatString
            MyMeasures.Add(MyPivotMeasure)
        Next
        Me.RestorePivotMeasures()
    End Sub

    ''' <summary>
    ''' Each measure of the result takes the format, exceptions, data bar and icon set of the kept measure of its name, as
    ''' the first commit's OnExecutionCompleted copied them from PivotCollection; the kept measures are then let go.
    ''' </summary>
    Private Sub RestorePivotMeasures()
        For Each MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure In mvarPivotData.PivotMeasures
            Dim MyKept As Cydalio.Olap.Data.PivotMeasure = Me.TempMeasures.Find(Function(M) M.Name = MyPivotMeasure.Name)
            If MyKept Is Nothing OrElse MyKept Is MyPivotMeasure Then Continue For
            MyPivotMeasure.FormatString = MyKept.FormatString
            For Each MyPivotException As Cydalio.Olap.Data.PivotException In MyKept.PivotExceptions
                MyPivotMeasure.PivotExceptions.Add(MyPivotException.Clone())
            Next
            MyPivotMeasure.PivotDataBar = MyKept.PivotDataBar.Clone(MyPivotMeasure)
            MyPivotMeasure.PivotDataBar.BorderColor = MyKept.PivotDataBar.BorderColor
            MyPivotMeasure.IconSetFormatting = MyKept.IconSetFormatting.Clone(MyPivotMeasure)
        Next
        Me.TempMeasures.Clear()
    End Sub

    ''' <summary>
    ''' The members of a data cell, which the conditional explorer's Highlighting page and the comments explorer's cell notes
    ''' list: its row headers' captions, then its column headers'.
    ''' </summary>
    Public Function GetCellMembersCaption(ByVal MyRow As Integer, ByVal MyColumn As Integer) As String
        Return String.Join(" - ", Enumerable.Range(0, mvarStartColumn).Select(Function(C) CStr(Me(MyRow, C))).Concat(Enumerable.Range(0, mvarStartRow).Select(Function(R) CStr(Me(R, MyColumn)))))
    End Function

    ''' <summary>
    ''' The pivot data's axes hold the hierarchies of the kept cell set: each cube hierarchy of an
    ''' axis's members once, on the axis of that index, with the levels of its members (the first commit's
    ''' ExtractInfoFromCellSet, .47.2, added them; the main window's view items show for a hierarchy with levels)
    ''' and its parser hierarchy's view and visual totals, the axis showing measures marked so (the
    ''' main window's cascade reads them through PrepareHierarchies, the header counts through
    ''' FixedRowCount/FixedColCount, the measures' axis through MeasureAxis), and its size (the
    ''' main window's status bar reads RowCount, ColumnCount and CellCount). A table without a parser builder
    ''' of its columns (typed MDX) gets one of the cube holding each column and row hierarchy's set of its axis
    ''' as an MDX member, as the first commit's reader (.47.2) made it: the MDX Builder opens on it.
    ''' </summary>
    Private Sub ExtractPivotAxes()
        Dim MyCube As Cydalio.Connectors.Olap.Cube = Me.Cube
        If mvarPivotData Is Nothing OrElse mvarCellSet Is Nothing OrElse MyCube Is Nothing Then Exit Sub
        Dim IsNewBuilder As Boolean = mvarParserBuilder Is Nothing OrElse mvarParserBuilder.ColumnParser.ParserHierarchies.Count = 0
        If IsNewBuilder Then mvarParserBuilder = New Cydalio.OlapParser.ParserBuilder(MyCube)
        For MyIndex As Integer = 0 To mvarCellSet.Axes.Count - 1
            If mvarPivotData.PivotAxes.Count <= MyIndex Then mvarPivotData.PivotAxes.Add(String.Empty)
            Dim MyHierarchies As Cydalio.Olap.Data.PivotHierarchies = mvarPivotData.PivotAxes(MyIndex).PivotHierarchies
            MyHierarchies.Clear()
            mvarPivotData.PivotAxes(MyIndex).IsMeasuresDefined = False
            For Each MyPosition As Microsoft.AnalysisServices.AdomdClient.Position In mvarCellSet.Axes(MyIndex).Positions
                For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In MyPosition.Members
                    If MyMember.UniqueName.StartsWith("[Measures].", StringComparison.OrdinalIgnoreCase) Then mvarPivotData.PivotAxes(MyIndex).IsMeasuresDefined = True
                    Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(MyCube, MyMember)
                    If MyHierarchy IsNot Nothing AndAlso MyHierarchies(MyHierarchy.UniqueName) Is Nothing Then MyHierarchies.Add(New Cydalio.Olap.Data.PivotHierarchy(MyHierarchy, CType(MyIndex, Cydalio.Olap.Data.PivotAxisIndex)))
                    mvarPivotData.GetPivotLevel(MyMember.LevelUniqueName, CType(MyIndex, Cydalio.Olap.Data.PivotAxisIndex), True)
                Next
            Next
            For Each MyPivotHierarchy As Cydalio.Olap.Data.PivotHierarchy In MyHierarchies
                If IsNewBuilder AndAlso MyIndex < 2 AndAlso Not String.IsNullOrEmpty(mvarPivotData.PivotAxes(MyIndex).MDX) Then Me.GetAxisParser(CType(MyIndex, Cydalio.Olap.Data.PivotAxisIndex)).AddParserObject(New Cydalio.OlapParser.ParserObject(New Cydalio.Connectors.Olap.CVMdxMember(MyPivotHierarchy.Hierarchy, mvarPivotData.PivotAxes(MyIndex).Member(MyPivotHierarchy.Hierarchy))))
                Dim MyParserHierarchy As Cydalio.OlapParser.ParserHierarchy = If(mvarParserBuilder Is Nothing, Nothing, Me.GetAxisParser(CType(MyIndex, Cydalio.Olap.Data.PivotAxisIndex)).ParserHierarchies(MyPivotHierarchy.UniqueName))
                If MyParserHierarchy IsNot Nothing Then MyPivotHierarchy.DisplayMode = MyParserHierarchy.DisplayMode : MyPivotHierarchy.VisualTotals = MyParserHierarchy.VisualTotals
            Next
        Next
        ' The result's size: data columns and rows (one row for a one-axis result), header rows and columns.
        mvarPivotData.ColumnCount = If(mvarCellSet.Axes.Count > 0, mvarCellSet.Axes(0).Positions.Count, 0)
        mvarPivotData.RowCount = If(mvarCellSet.Axes.Count > 1, mvarCellSet.Axes(1).Positions.Count, Math.Min(mvarCellSet.Axes.Count, 1))
        mvarPivotData.FixedRowCount = If(mvarCellSet.Axes.Count > 0, mvarPivotData.PivotAxes(0).PivotHierarchies.Count, 0)
        mvarPivotData.FixedColumnCount = If(mvarCellSet.Axes.Count > 1, mvarPivotData.PivotAxes(1).PivotHierarchies.Count, 0)
    End Sub

    ''' <summary>
    ''' The pivot data's filters are the kept cell set's filter axis: the member of each hierarchy on no axis (the slicer's,
    ''' else its default member), the user's own where it is not the hierarchy's default member. The window's filter
    ''' explorer lists them, as the first commit's result reader (AdomdPivotTable.66, left out) did.
    ''' </summary>
    Private Sub ExtractPivotFilters()
        Dim MyCube As Cydalio.Connectors.Olap.Cube = Me.Cube
        If mvarPivotData Is Nothing OrElse mvarCellSet Is Nothing OrElse mvarCellSet.FilterAxis Is Nothing OrElse MyCube Is Nothing Then Exit Sub
        mvarPivotData.PivotFilters.Clear()
        For Each MyPosition As Microsoft.AnalysisServices.AdomdClient.Position In mvarCellSet.FilterAxis.Positions
            For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In MyPosition.Members
                Dim MyLevel As Cydalio.Connectors.Olap.Level = AdomdHelper.GetParentLevel(MyCube, MyMember)
                If MyLevel Is Nothing Then Continue For
                Dim MyFilter As New Cydalio.Olap.Data.PivotFilter(MyMember.UniqueName, MyMember.Caption, MyLevel)
                MyFilter.Tag = AdomdHelper.GetMember(MyCube, MyMember)
                MyFilter.IsUserDefined = Not String.IsNullOrEmpty(MyLevel.Hierarchy.DefaultMember) AndAlso MyMember.UniqueName <> MyLevel.Hierarchy.DefaultMember
                mvarPivotData.PivotFilters.Add(MyFilter)
            Next
        Next
    End Sub

#End Region

#Region " Display "

    ''' <summary>The number of axes of the cell set the table shows; 0 before a query has ended.</summary>
    Public Overrides ReadOnly Property AxisCount() As Integer
        Get
            If mvarCellSet Is Nothing Then Return 0
            Return mvarCellSet.Axes.Count
        End Get
    End Property


    Protected NotOverridable Overrides Sub DisplayResultsPivot(Optional ByVal IsInternalQuery As Boolean = False)
        Me.DisplayCellSet()
    End Sub

    Protected NotOverridable Overrides Sub DisplayResultsSimple(Optional ByVal IsInternalQuery As Boolean = False)
        Me.DisplayCellSet()
    End Sub

    Protected NotOverridable Overrides Sub DisplayResultsTable(Optional ByVal IsInternalQuery As Boolean = False)
        Me.DisplayCellSet()
    End Sub

    ''' <summary>
    ''' Lays the cell set out on the grid, cleared of the last result's values, styles and user data:
    ''' one fixed row for each member of a column tuple (the column headers), one fixed column for
    ''' each member of a row tuple (the row headers), the
    ''' row levels' names in the corner, and each cell's formatted value where its row and column
    ''' meet. Each header cell keeps its member, and each data cell its cell, as the cell's user data;
    ''' header and data cells are drawn with the table's named styles (PrepareTableStyles), which the
    ''' table styles restyle; the measures' exceptions then highlight their cells (as the left-out grid layout did), and a
    ''' snapshot taken shows its comparison (DisplaySnapshotImage).
    ''' </summary>
    Private Sub DisplayCellSet()
        If mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count = 0 Then Exit Sub
        Dim MyColumnAxis As Microsoft.AnalysisServices.AdomdClient.Axis = mvarCellSet.Axes(0)
        Dim MyRowAxis As Microsoft.AnalysisServices.AdomdClient.Axis = Nothing
        If mvarCellSet.Axes.Count > 1 Then MyRowAxis = mvarCellSet.Axes(1)
        Dim MyColumnCount As Integer = MyColumnAxis.Positions.Count
        Dim MyRowCount As Integer = If(MyRowAxis Is Nothing, 1, MyRowAxis.Positions.Count)
        Dim MyHeaderRows As Integer = If(MyColumnCount > 0, MyColumnAxis.Positions(0).Members.Count, 0)
        Dim MyHeaderColumns As Integer = If(MyRowAxis IsNot Nothing AndAlso MyRowCount > 0, MyRowAxis.Positions(0).Members.Count, 0)

        Me.OnPropertyChanged(Me, PivotTableEvents.DisplayingCellset, Nothing)
        Me.BeginUpdate()
        Try
            Me.Clear(C1.Win.C1FlexGrid.ClearFlags.All)
            Me.Rows.Count = MyHeaderRows + MyRowCount
            Me.Cols.Count = MyHeaderColumns + MyColumnCount
            Me.Rows.Fixed = MyHeaderRows
            Me.Cols.Fixed = MyHeaderColumns
            ' The new result's lines are all data lines (the grid keeps its lines' user data as it resizes).
            For Each MyLine As C1.Win.C1FlexGrid.RowCol In Me.Rows.Cast(Of C1.Win.C1FlexGrid.RowCol)().Concat(Me.Cols.Cast(Of C1.Win.C1FlexGrid.RowCol)())
                If TypeOf MyLine.UserData Is CalculatedRowCol Then MyLine.UserData = Nothing
            Next
            mvarStartRow = MyHeaderRows
            mvarStartColumn = MyHeaderColumns
            Me.PrepareTableStyles()
            ' Each measure counts and sums this result's cells alone (PrepareMeasureDataType below), as the first commit's loaders did.
            If Me.PivotMeasures IsNot Nothing Then Me.PivotMeasures.ForEach(Sub(MyPivotMeasure) MyPivotMeasure.ResetCellCount())
            For MyColumn As Integer = 0 To MyColumnCount - 1
                Dim MyMembers As Microsoft.AnalysisServices.AdomdClient.MemberCollection = MyColumnAxis.Positions(MyColumn).Members
                For MyLevel As Integer = 0 To MyMembers.Count - 1
                    Me(MyLevel, MyHeaderColumns + MyColumn) = MyMembers(MyLevel).Caption
                    Me.SetUserData(MyLevel, MyHeaderColumns + MyColumn, MyMembers(MyLevel))
                    Me.SetCellStyle(MyLevel, MyHeaderColumns + MyColumn, Me.Styles("FixedColumnHeaderStyle"))
                Next
            Next
            For MyRow As Integer = 0 To If(MyRowAxis Is Nothing, 0, MyRowCount) - 1
                Dim MyMembers As Microsoft.AnalysisServices.AdomdClient.MemberCollection = MyRowAxis.Positions(MyRow).Members
                For MyLevel As Integer = 0 To MyMembers.Count - 1
                    Me(MyHeaderRows + MyRow, MyLevel) = MyMembers(MyLevel).Caption
                    Me.SetUserData(MyHeaderRows + MyRow, MyLevel, MyMembers(MyLevel))
                    Me.SetCellStyle(MyHeaderRows + MyRow, MyLevel, Me.Styles("FixedRowHeaderStyle"))
                    If MyRow = 0 AndAlso MyHeaderRows > 0 Then Me(MyHeaderRows - 1, MyLevel) = MyMembers(MyLevel).ParentLevel.Caption
                Next
            Next
            For MyRow As Integer = 0 To MyRowCount - 1
                For MyColumn As Integer = 0 To MyColumnCount - 1
                    Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = Me.CellAt(MyColumn, MyRow)
                    Me(MyHeaderRows + MyRow, MyHeaderColumns + MyColumn) = If(String.IsNullOrEmpty(MyCell.FormattedValue), MyCell.Value, MyCell.FormattedValue)
                    Me.SetUserData(MyHeaderRows + MyRow, MyHeaderColumns + MyColumn, MyCell)
                    Me.SetCellStyle(MyHeaderRows + MyRow, MyHeaderColumns + MyColumn, Me.Styles("DataStyle"))
                    Dim MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure = Me.GetPivotMeasure(MyHeaderRows + MyRow, MyHeaderColumns + MyColumn)
                    If MyCell.Value IsNot Nothing AndAlso MyPivotMeasure IsNot Nothing Then CellPropertyRoutines.PrepareMeasureDataType(MyCell, MyPivotMeasure)
                Next
            Next
            Me.DisplayExceptions()
            Me.DisplayConditionalFormats()
            For Each MyNote As Cydalio.Olap.Data.PivotCellNote In Me.PivotData.PivotCellNotes.Where(Function(n) n.Row < Me.Rows.Count AndAlso n.Col < Me.Cols.Count)
                Me.RefreshCell(MyNote.Row, MyNote.Col)
            Next
            Me.DisplaySnapshotImage()
        Finally
            Me.EndUpdate()
        End Try
        Me.ShowCalculatedRowCols()
        Me.OnPropertyChanged(Me, PivotTableEvents.DisplayedCellset, Nothing)
    End Sub

#End Region

    ''' <summary>
    ''' Fills the measure's data with its values in the cell set, one row and column for each row and
    ''' column holding the measure (every cell when no axis holds a measure member), and computes its
    ''' statistics.
    ''' </summary>
    Public Overrides Sub PrepareDescriptiveStatistics(ByRef MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure)
        If MyPivotMeasure Is Nothing OrElse mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count = 0 Then Exit Sub
        Dim MyColumnCount As Integer = mvarCellSet.Axes(0).Positions.Count
        Dim MyRowCount As Integer = If(mvarCellSet.Axes.Count > 1, mvarCellSet.Axes(1).Positions.Count, 1)
        Dim MyRows As New List(Of Integer), MyColumns As New List(Of Integer)
        For MyRow As Integer = 0 To MyRowCount - 1
            For MyColumn As Integer = 0 To MyColumnCount - 1
                If Not Me.IsCellOfMeasure(MyRow, MyColumn, MyPivotMeasure) Then Continue For
                If Not MyRows.Contains(MyRow) Then MyRows.Add(MyRow)
                If Not MyColumns.Contains(MyColumn) Then MyColumns.Add(MyColumn)
            Next
        Next
        MyPivotMeasure.PrepareData(MyRows.Count, MyColumns.Count)
        For Each MyRow As Integer In MyRows
            For Each MyColumn As Integer In MyColumns
                Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = Me.CellAt(MyColumn, MyRow)
                If MyCell.Value IsNot Nothing AndAlso IsNumeric(MyCell.Value) Then MyPivotMeasure.Data.SetValue(CDbl(MyCell.Value), MyRows.IndexOf(MyRow) + 1, MyColumns.IndexOf(MyColumn) + 1)
            Next
        Next
        MyPivotMeasure.PrepareDescriptiveStatistics()
    End Sub

    ''' <summary>The cell set's cell at a data column and row (a one-axis cell set has only columns).</summary>
    Private Function CellAt(ByVal MyColumn As Integer, ByVal MyRow As Integer) As Microsoft.AnalysisServices.AdomdClient.Cell
        Return If(mvarCellSet.Axes.Count > 1, mvarCellSet.Cells(MyColumn, MyRow), mvarCellSet.Cells(MyColumn))
    End Function

    ''' <summary>The grid's columns or rows from the first data line that hold the cell set's lines, in order: the lines an inserted function or sparkline adds (CalculatedRowCol) left out.</summary>
    Private Function DataLines(ByVal MyLines As Object, ByVal MyStart As Integer) As List(Of Integer)
        Return Enumerable.Range(MyStart, MyLines.Count - MyStart).Where(Function(i) Not TypeOf MyLines(i).UserData Is CalculatedRowCol).ToList()
    End Function

    Private Function IsCellOfMeasure(ByVal MyRow As Integer, ByVal MyColumn As Integer, ByVal MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure) As Boolean
        Dim MyFound As Boolean = False
        For MyAxis As Integer = 0 To Math.Min(mvarCellSet.Axes.Count, 2) - 1
            For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In mvarCellSet.Axes(MyAxis).Positions(If(MyAxis = 0, MyColumn, MyRow)).Members
                If MyMember.UniqueName.StartsWith("[Measures].", StringComparison.OrdinalIgnoreCase) Then
                    If String.Equals(MyMember.UniqueName, MyPivotMeasure.Name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(MyMember.Caption, MyPivotMeasure.Name) OrElse String.Equals(MyMember.Name, MyPivotMeasure.Name) Then Return True
                    MyFound = True
                End If
            Next
        Next
        Return Not MyFound
    End Function

    ''' <summary>Writes the table's query into the report file's query: the MDX it runs and the objects of its parser builder's axes.</summary>
    Public Overrides Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True)
        Dim MyPivotQuery As Cydalio.Solutions.PivotQuery = TryCast(MySource, Cydalio.Solutions.PivotQuery)
        If MyPivotQuery Is Nothing Then Exit Sub
        MyPivotQuery.CurrentMdx = Me.TableMdxCommand()
        If mvarParserBuilder IsNot Nothing Then
            For Each MyAxis As KeyValuePair(Of Cydalio.OlapParser.Parser, System.Xml.XmlNode) In Me.QueryAxes(MyPivotQuery)
                Cydalio.OlapParser.ParserObjects.SaveAxisMembers(MyAxis.Value, MyAxis.Key.ParserObjects)
            Next
        End If
        Me.SaveParameters(MyPivotQuery)
        Me.SaveCellNotes(MyPivotQuery)
    End Sub

    ''' <summary>
    ''' The cell notes go into the query's cell notes node, each in the XML form PivotCellNote.BuildString writes (the first
    ''' commit's SaveCellNotes, PivotTable.24, rests on a save layer no part holds); ParseCellNotes reads them back.
    ''' </summary>
    Private Sub SaveCellNotes(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery)
        Dim MyNode As System.Xml.XmlNode = MyPivotQuery.PivotCellNotesNode
        If MyNode Is Nothing OrElse Me.PivotData Is Nothing Then Exit Sub
        MyNode.InnerXml = String.Concat(Me.PivotData.PivotCellNotes.Select(Function(n) n.BuildString()))
    End Sub

    ''' <summary>The table's parameters go into the query's parameters node, each in the XML form PivotParameter.BuildString writes.</summary>
    Private Sub SaveParameters(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery)
        Dim MyNode As System.Xml.XmlNode = MyPivotQuery.PivotParametersNode
        If MyNode Is Nothing Then Exit Sub
        MyNode.InnerXml = String.Concat(Me.PivotParameters.Select(Function(p) p.BuildString()))
    End Sub

    ''' <summary>The parameters a report file's query holds, read back through PivotParameter.ParserXMLNode.</summary>
    Private Sub ParseParameters(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery)
        Dim MyNode As System.Xml.XmlNode = MyPivotQuery.PivotParametersNode
        If MyNode Is Nothing Then Exit Sub
        For Each MyParameterNode As System.Xml.XmlNode In MyNode.ChildNodes
            Dim MyParameter As New Cydalio.Solutions.PivotParameter(Me)
            If MyParameter.ParserXMLNode(MyParameterNode) Then Me.PivotParameters.Add(MyParameter)
        Next
    End Sub

    ''' <summary>
    ''' Reads the layout a report file's query holds: its cube and MDX give the pivot data, the objects its axes keep
    ''' (SaveQuery) the parser builder the table had.
    ''' </summary>
    Private Function ParseQuery(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery) As Boolean
        If MyPivotQuery.Cube Is Nothing Then Return False
        Dim MyMdxCommand As String = MyPivotQuery.CurrentMdx
        If String.IsNullOrEmpty(MyMdxCommand) Then MyMdxCommand = MyPivotQuery.OrginalMdx
        If String.IsNullOrEmpty(MyMdxCommand) Then Return False
        mvarParserBuilder = New Cydalio.OlapParser.ParserBuilder(MyPivotQuery.Cube)
        For Each MyAxis As KeyValuePair(Of Cydalio.OlapParser.Parser, System.Xml.XmlNode) In Me.QueryAxes(MyPivotQuery)
            Dim MyObjects As New Cydalio.OlapParser.ParserObjects
            For Each MyNode As System.Xml.XmlNode In MyAxis.Value.SelectNodes("AxisMember/*")
                MyObjects.AddAxisMember(MyPivotQuery.Cube, MyNode)
            Next
            MyAxis.Key.ExtractParserObjects(MyObjects)
        Next
        mvarParserBuilder = mvarParserBuilder.Clone(True)
        ' Where the axes' objects don't give the saved MDX again (a function or calculated member they don't keep), the MDX alone runs.
        If CStr(mvarParserBuilder) <> MyMdxCommand Then mvarParserBuilder = New Cydalio.OlapParser.ParserBuilder(MyPivotQuery.Cube)
        mvarPivotData = New Cydalio.Olap.Data.PivotData(MyPivotQuery.Cube, MyMdxCommand, False)
        Me.ParseParameters(MyPivotQuery)
        Me.ParseCellNotes(MyPivotQuery)
        Return True
    End Function

    ''' <summary>Each axis of the table's parser builder with the node of a report file's query that keeps its objects.</summary>
    Private Function QueryAxes(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery) As Dictionary(Of Cydalio.OlapParser.Parser, System.Xml.XmlNode)
        Return New Dictionary(Of Cydalio.OlapParser.Parser, System.Xml.XmlNode) From {{mvarParserBuilder.ColumnParser, MyPivotQuery.AxisMembersNode(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn)}, {mvarParserBuilder.RowParser, MyPivotQuery.AxisMembersNode(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow)},
            {mvarParserBuilder.FilterParser, MyPivotQuery.AxisMembersNode(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexFilter)}, {mvarParserBuilder.SubcubeParser, MyPivotQuery.AxisMembersNode(Cydalio.Olap.Data.PivotAxisIndex.AxisIndexSubcube)}}
    End Function

    ''' <summary>Moves the table's query onto another data source's cube and runs it there.</summary>
    Public Overrides Sub ChangeDataSource(ByVal MyDataSource As Cydalio.Solutions.DataSource)
        If MyDataSource Is Nothing OrElse MyDataSource.Cube Is Nothing OrElse mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyParserBuilder As Cydalio.OlapParser.ParserBuilder = mvarParserBuilder.Clone(MyDataSource.Cube, True)
        Dim MyMdxCommand As String = CStr(MyParserBuilder)
        If String.IsNullOrEmpty(MyMdxCommand) Then Exit Sub
        mvarDataSource = MyDataSource
        mvarParserBuilder = MyParserBuilder
        If mvarPivotData IsNot Nothing Then mvarPivotData.ChangeCube(MyDataSource.Cube)
        Me.ExecuteQuery(MyMdxCommand, False)
    End Sub

    ''' <summary>The cell set as a smart table: one column per header level and column position, one row per row position.</summary>
    Public Overrides Function GetSmartTableFromCellset(Optional ByVal MyIncludeMeta As Boolean = True) As Cydalio.Olap.Data.SmartTable
        Dim MySmartTable As New Cydalio.Olap.Data.SmartTable()
        If mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count = 0 Then Return MySmartTable
        If MyIncludeMeta AndAlso mvarParserBuilder IsNot Nothing Then MySmartTable.CurrentMdx = CStr(mvarParserBuilder)
        For MyColumn As Integer = 0 To Me.Cols.Count - 1
            Dim MySmartColumn As New Cydalio.Olap.Data.SmartColumn()
            MySmartColumn.ColumnName = CStr(Me(Math.Max(Me.Rows.Fixed - 1, 0), MyColumn))
            MySmartTable.SmartColumns.Add(MySmartColumn)
        Next
        For MyRow As Integer = Me.Rows.Fixed To Me.Rows.Count - 1
            Dim MyValues(Me.Cols.Count - 1) As Object
            For MyColumn As Integer = 0 To Me.Cols.Count - 1
                MyValues(MyColumn) = Me(MyRow, MyColumn)
            Next
            MySmartTable.SmartRows.Add(MyValues)
        Next
        Return MySmartTable
    End Function

    ''' <summary>A graph of the table's measures with the given settings, owned by this table, holding their data.</summary>
    Public Overrides Function GetPivotGraph(ByVal MyPivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting, ByVal MyPrimaryMeasures As Cydalio.Olap.Data.PivotMeasures, ByVal MySecondaryMeasures As Cydalio.Olap.Data.PivotMeasures) As PivotGraph
        Dim MyPivotGraph As New AdomdPivotGraph(Me, Cydalio.Solutions.CurrentMemberGraphType.MultipleDataSerie)
        If MyPivotGraphSetting IsNot Nothing Then MyPivotGraph.PivotGraphSetting = MyPivotGraphSetting
        Dim MyPivotGraphData As Cydalio.Olap.Data.PivotGraphData = Cydalio.Olap.Data.PivotGraphData.CreateInstance()
        Me.FillPivotGraphData(MyPivotGraphData, MyPrimaryMeasures, False)
        Me.FillPivotGraphData(MyPivotGraphData, MySecondaryMeasures, True)
        MyPivotGraph.PivotGraphData = MyPivotGraphData
        Return MyPivotGraph
    End Function

    ''' <summary>
    ''' The measure's values as a grid for the 3D graph: one row a data column of the measure, one
    ''' column a table row, headed by their header captions; each label's index is its grid column or
    ''' row, where the graph's mouse handlers read the cell under a point.
    ''' </summary>
    Public Overrides Function GetPivotGraphData3D(ByVal MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure) As Cydalio.Olap.Data.PivotGraph3DData
        If MyPivotMeasure Is Nothing OrElse mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count = 0 Then Return Nothing
        Dim MyDataColumns As List(Of Integer) = Me.DataLines(Me.Cols, mvarStartColumn), MyDataRows As List(Of Integer) = Me.DataLines(Me.Rows, mvarStartRow)
        Dim MyColumns As List(Of Integer) = MyDataColumns.Where(Function(C) Me.IsCellOfMeasure(0, MyDataColumns.IndexOf(C), MyPivotMeasure)).ToList()
        Dim MyRows As Integer = MyDataRows.Count
        If MyColumns.Count = 0 OrElse MyRows <= 0 Then Return Nothing
        Dim MyData As Cydalio.Olap.Data.PivotGraph3DData = Cydalio.Olap.Data.PivotGraph3DData.CreateInstance()
        MyData.PrepareGraphData(MyColumns.Count, MyRows)
        For MyIndex As Integer = 0 To MyColumns.Count - 1
            Dim MyColumn As Integer = MyColumns(MyIndex)
            MyData.DataLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(String.Join(" - ", Enumerable.Range(0, mvarStartRow).Select(Function(R) CStr(Me(R, MyColumn)))), MyColumn.ToString(), MyColumn))
        Next
        For MyPoint As Integer = 0 To MyRows - 1
            Dim MyRow As Integer = MyDataRows(MyPoint)
            MyData.Legends.Add(New Cydalio.Olap.Data.PivotGraphLabel(String.Join(" - ", Enumerable.Range(0, mvarStartColumn).Select(Function(C) CStr(Me(MyRow, C)))), MyRow.ToString(), MyRow))
            For MyIndex As Integer = 0 To MyColumns.Count - 1
                Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = Me.CellAt(MyDataColumns.IndexOf(MyColumns(MyIndex)), MyPoint)
                Dim MyValue As Double = If(MyCell.Value IsNot Nothing AndAlso IsNumeric(MyCell.Value), CDbl(MyCell.Value), 0.0)
                MyData.Data.SetValue(MyValue, MyIndex + 1, MyPoint + 1)
                MyData.Max = Math.Max(MyData.Max, MyValue)
            Next
        Next
        Return MyData
    End Function

    ''' <summary>
    ''' The graph data of the given measures (the second data of the graph for the secondary ones): one
    ''' series for each data row, named by the row's headers, one point for each data column holding
    ''' one of them, labelled by the column's headers, and the least and greatest value. Each label's
    ''' index is its grid row or column, where the graph's mouse handlers read the cell under a point.
    ''' </summary>
    Private Sub FillPivotGraphData(ByVal MyPivotGraphData As Cydalio.Olap.Data.PivotGraphData, ByVal MyMeasures As Cydalio.Olap.Data.PivotMeasures, ByVal MySecondary As Boolean)
        If MyMeasures Is Nothing OrElse MyMeasures.Count = 0 OrElse mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count = 0 Then Exit Sub
        Dim MyColumns As New List(Of Integer)
        Dim MyDataColumns As List(Of Integer) = Me.DataLines(Me.Cols, mvarStartColumn), MyDataRows As List(Of Integer) = Me.DataLines(Me.Rows, mvarStartRow)
        For Each MyColumn As Integer In MyDataColumns
            For Each MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure In MyMeasures
                If Me.IsCellOfMeasure(0, MyDataColumns.IndexOf(MyColumn), MyPivotMeasure) Then
                    MyColumns.Add(MyColumn)
                    Exit For
                End If
            Next
        Next
        Dim MySeriesCount As Integer = MyDataRows.Count
        If MyColumns.Count = 0 OrElse MySeriesCount <= 0 Then Exit Sub
        If MySecondary Then MyPivotGraphData.PrepareDataArray2(MySeriesCount, MyColumns.Count) Else MyPivotGraphData.PrepareDataArray(MySeriesCount, MyColumns.Count)
        Dim MyData As Array = If(MySecondary, MyPivotGraphData.Data2, MyPivotGraphData.Data)
        Dim MyLegends As Cydalio.Olap.Data.PivotGraphLabels = If(MySecondary, MyPivotGraphData.Legends2, MyPivotGraphData.Legends)
        Dim MyMin As Double = Double.MaxValue, MyMax As Double = Double.MinValue
        For MySeries As Integer = 0 To MySeriesCount - 1
            Dim MyRow As Integer = MyDataRows(MySeries)
            MyLegends.Add(New Cydalio.Olap.Data.PivotGraphLabel(String.Join(" - ", Enumerable.Range(0, mvarStartColumn).Select(Function(C) CStr(Me(MyRow, C)))), MyRow.ToString(), MyRow))
            For MyPoint As Integer = 0 To MyColumns.Count - 1
                Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = Me.CellAt(MyDataColumns.IndexOf(MyColumns(MyPoint)), MySeries)
                Dim MyValue As Double = If(MyCell.Value IsNot Nothing AndAlso IsNumeric(MyCell.Value), CDbl(MyCell.Value), 0.0)
                MyData.SetValue(MyValue, MySeries + 1, MyPoint + 1)
                MyMin = Math.Min(MyMin, MyValue)
                MyMax = Math.Max(MyMax, MyValue)
            Next
        Next
        If MySecondary Then
            MyPivotGraphData.MinY2 = MyMin
            MyPivotGraphData.MaxY2 = MyMax
        Else
            For Each MyColumn As Integer In MyColumns
                MyPivotGraphData.DataLabels.Add(New Cydalio.Olap.Data.PivotGraphLabel(String.Join(" - ", Enumerable.Range(0, mvarStartRow).Select(Function(R) CStr(Me(R, MyColumn)))), MyColumn.ToString(), MyColumn))
            Next
            MyPivotGraphData.MinY = MyMin
            MyPivotGraphData.MaxY = MyMax
        End If
    End Sub

    ''' <summary>
    ''' Writes the grid as a Reporting Services report definition (RDL): one text box for each
    ''' cell, placed at the cell's row and column, holding the cell's text.
    ''' </summary>
    Public Overrides Sub OnExporttoReportingServices(ByRef MyStream As System.IO.MemoryStream)
        If MyStream Is Nothing Then MyStream = New System.IO.MemoryStream()
        Const MyCellWidth As Double = 1.0, MyCellHeight As Double = 0.25
        Dim MySettings As New System.Xml.XmlWriterSettings()
        MySettings.Indent = True
        Using MyWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(MyStream, MySettings)
            MyWriter.WriteStartElement("Report", "http://schemas.microsoft.com/sqlserver/reporting/2005/01/reportdefinition")
            MyWriter.WriteElementString("Width", String.Format(Globalization.CultureInfo.InvariantCulture, "{0}in", Me.Cols.Count * MyCellWidth))
            MyWriter.WriteStartElement("Body")
            MyWriter.WriteElementString("Height", String.Format(Globalization.CultureInfo.InvariantCulture, "{0}in", Me.Rows.Count * MyCellHeight))
            MyWriter.WriteStartElement("ReportItems")
            For MyRow As Integer = 0 To Me.Rows.Count - 1
                For MyColumn As Integer = 0 To Me.Cols.Count - 1
                    MyWriter.WriteStartElement("Textbox")
                    MyWriter.WriteAttributeString("Name", String.Format("Cell_{0}_{1}", MyRow, MyColumn))
                    MyWriter.WriteElementString("Top", String.Format(Globalization.CultureInfo.InvariantCulture, "{0}in", MyRow * MyCellHeight))
                    MyWriter.WriteElementString("Left", String.Format(Globalization.CultureInfo.InvariantCulture, "{0}in", MyColumn * MyCellWidth))
                    MyWriter.WriteElementString("Height", String.Format(Globalization.CultureInfo.InvariantCulture, "{0}in", MyCellHeight))
                    MyWriter.WriteElementString("Width", String.Format(Globalization.CultureInfo.InvariantCulture, "{0}in", MyCellWidth))
                    MyWriter.WriteElementString("Value", Me.GetDataDisplay(MyRow, MyColumn))
                    MyWriter.WriteEndElement()
                Next
            Next
            MyWriter.WriteEndElement()
            MyWriter.WriteEndElement()
            MyWriter.WriteEndElement()
        End Using
    End Sub

    ''' <summary>
    ''' The measure of a grid cell: the table's only measure, else the one whose member sits in the
    ''' cell's row or column tuple; Nothing for a header cell or an unknown measure.
    ''' </summary>
    Friend Function GetPivotMeasure(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Cydalio.Olap.Data.PivotMeasure
        If Me.PivotMeasures Is Nothing OrElse Me.PivotMeasures.Count = 0 Then Return Nothing
        If Me.IsCalculatedCell(MyRow, MyColumn) Then Return Nothing
        If Me.PivotMeasures.Count = 1 Then Return Me.PivotMeasures(0)
        If mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count = 0 OrElse MyRow < mvarStartRow OrElse MyColumn < mvarStartColumn OrElse MyRow >= Me.Rows.Count OrElse MyColumn >= Me.Cols.Count Then Return Nothing
        For Each MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure In Me.PivotMeasures
            Dim MyFound As Boolean = False
            For MyAxis As Integer = 0 To Math.Min(mvarCellSet.Axes.Count, 2) - 1
                For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In mvarCellSet.Axes(MyAxis).Positions(If(MyAxis = 0, MyColumn - mvarStartColumn, MyRow - mvarStartRow)).Members
                    If MyMember.UniqueName.StartsWith("[Measures].", StringComparison.OrdinalIgnoreCase) AndAlso (String.Equals(MyMember.UniqueName, MyPivotMeasure.Name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(MyMember.Caption, MyPivotMeasure.Name) OrElse String.Equals(MyMember.Name, MyPivotMeasure.Name)) Then MyFound = True
                Next
            Next
            If MyFound Then Return MyPivotMeasure
        Next
        Return Nothing
    End Function

    ''' <summary>The measure of the selected data cell (011's icon set and data bar menus).</summary>
    Public Overrides ReadOnly Property SelectedObject() As Object
        Get
            If Me.IsCellSelected Then Return GetPivotMeasure(Me.Row, Me.Col)
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The axis of the table's query that shows the hierarchy: the columns, else the rows of its
    ''' parser builder; None when neither does (or no hierarchy is given).
    ''' </summary>
    Private Function GetTableAxisIndex(ByRef MyHierarchy As Cydalio.Connectors.Olap.Hierarchy) As Cydalio.Olap.Data.PivotAxisIndex
        If mvarParserBuilder Is Nothing OrElse MyHierarchy Is Nothing Then Return Cydalio.Olap.Data.PivotAxisIndex.None
        If mvarParserBuilder.ColumnParser.ParserHierarchies(MyHierarchy.UniqueName) IsNot Nothing Then Return Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn
        If mvarParserBuilder.RowParser.ParserHierarchies(MyHierarchy.UniqueName) IsNot Nothing Then Return Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow
        Return Cydalio.Olap.Data.PivotAxisIndex.None
    End Function

    ''' <summary>The axis of the table's query that shows the member's hierarchy.</summary>
    Private Function GetTableAxisIndex(ByRef MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member) As Cydalio.Olap.Data.PivotAxisIndex
        Return GetTableAxisIndex(AdomdHelper.GetParentHeirarchy(Me.Cube, MyAdomdMember))
    End Function

#Region " Distribution analysis "

    ''' <summary>
    ''' The table's operations: its graphs redraw (as the base table asks after each display), a
    ''' distribution analysis is run over the grid or taken off it, a calculated member or set is created, edited or
    ''' removed on its axis, a hierarchy of the ribbon's menus is isolated, removed, moved or viewed (members, pivot, visual totals), a hierarchy's set is
    ''' exported to the local object store, a function is put on a hierarchy; the rest go to the base table.
    ''' </summary>
    Public Overrides Sub DoThisOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        Select Case MyOperation
            Case PivotTableOperations.DisplayGraph
                For Each MyPivotGraph As PivotGraph In Me.PivotGraphs
                    MyPivotGraph.ExecuteQuery()
                Next
            Case PivotTableOperations.DisplayGraph3D
                For Each MyPivotGraph3D As PivotGraph3D In Me.PivotGraphs3D
                    MyPivotGraph3D.ExecuteQuery()
                Next
            Case PivotTableOperations.Distribution_Run
                Me.RunDistributionAnalysis(MyObject)
            Case PivotTableOperations.Distribution_Remove
                Me.RemoveDistributionAnalysis(MyObject)
            Case PivotTableOperations.DataBars_None, PivotTableOperations.DataBars_Series, PivotTableOperations.DataBars_Set
                ' The measure's data bar is switched off, or set for each series or for the whole set.
                If Not TypeOf MyObject Is Cydalio.Olap.Data.PivotMeasure Then Exit Sub
                CType(MyObject, Cydalio.Olap.Data.PivotMeasure).PivotDataBar.Type = If(MyOperation = PivotTableOperations.DataBars_Set, Cydalio.Olap.Data.IconSetAppliesEnum.ISA_Set, If(MyOperation = PivotTableOperations.DataBars_Series, Cydalio.Olap.Data.IconSetAppliesEnum.ISA_Series, Cydalio.Olap.Data.IconSetAppliesEnum.ISA_None))
                Me.Invalidate()
            Case PivotTableOperations.Format, PivotTableOperations.FormatRemove
                ' The measure's cells show their values in its format string, or as the cube formats them without one.
                If Not TypeOf MyObject Is Cydalio.Olap.Data.PivotMeasure Then Exit Sub
                Dim MyFormat As String = CType(MyObject, Cydalio.Olap.Data.PivotMeasure).FormatString
                For MyRow As Integer = mvarStartRow To Me.Rows.Count - 1
                    For MyColumn As Integer = mvarStartColumn To Me.Cols.Count - 1
                        Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = TryCast(Me.GetUserData(MyRow, MyColumn), Microsoft.AnalysisServices.AdomdClient.Cell)
                        If MyCell Is Nothing OrElse Me.GetPivotMeasure(MyRow, MyColumn) IsNot MyObject Then Continue For
                        Me(MyRow, MyColumn) = If(Not String.IsNullOrEmpty(MyFormat) AndAlso IsNumeric(MyCell.Value), Format(CDbl(MyCell.Value), MyFormat), If(String.IsNullOrEmpty(MyCell.FormattedValue), MyCell.Value, MyCell.FormattedValue))
                    Next
                Next
                Me.DisplayIconSets(CType(MyObject, Cydalio.Olap.Data.PivotMeasure))
            Case PivotTableOperations.FormatMore
                ' The measure's format dialog builds a format string; OK shows the measure's cells in it, Cancel changes nothing.
                If Not TypeOf MyObject Is Cydalio.Olap.Data.PivotMeasure Then Exit Sub
                Using MyDialog As New Cydalio.Win.OLAP.Source.FormFormat(CType(MyObject, Cydalio.Olap.Data.PivotMeasure), Me.ColorSchema)
                    MyDialog.ShowDialog(Me)
                    If Not MyDialog.DialogOk Then Exit Sub
                    CType(MyObject, Cydalio.Olap.Data.PivotMeasure).FormatString = MyDialog.Format
                End Using
                Me.DoThisOperation(PivotTableOperations.Format, MyObject)
            Case PivotTableOperations.IconSets_None, PivotTableOperations.IconSets_Series, PivotTableOperations.IconSets_Set
                ' The measure's icon set applies to nothing, to each series or to the whole set.
                If Not TypeOf MyObject Is Cydalio.Olap.Data.PivotMeasure Then Exit Sub
                ' A new icon set takes the bands the rules dialog shows before any edit: Rule1 0 to 20 percent ... Rule5 80 to 100.
                Dim MyRules As Cydalio.Olap.Data.IconSetFormattingRules = CType(MyObject, Cydalio.Olap.Data.PivotMeasure).IconSetFormatting.IconSetFormattingRules
                If MyRules.Count = 0 AndAlso MyOperation <> PivotTableOperations.IconSets_None Then
                    For MyIndex As Integer = 0 To 4
                        MyRules.Add(New Cydalio.Olap.Data.IconSetFormattingRule With {.Rule = CType(MyIndex, Cydalio.Olap.Data.IconSetsRuleEnum), .Operator1 = Cydalio.Olap.Data.IconSetsRuleOperatorEnum.GreaterThanorEqual, .Value1 = 20 * MyIndex,
                                    .Operator2 = Cydalio.Olap.Data.IconSetsRuleOperatorEnum.LessThanorEqual, .Value2 = 20 * (MyIndex + 1), .Type = Cydalio.Olap.Data.IconSetsRuleTypeEnum.Percentage})
                    Next
                End If
                CType(MyObject, Cydalio.Olap.Data.PivotMeasure).IconSetFormatting.IconSetAppliesEnum = If(MyOperation = PivotTableOperations.IconSets_Set, Cydalio.Olap.Data.IconSetAppliesEnum.ISA_Set, If(MyOperation = PivotTableOperations.IconSets_Series, Cydalio.Olap.Data.IconSetAppliesEnum.ISA_Series, Cydalio.Olap.Data.IconSetAppliesEnum.ISA_None))
                Me.DisplayIconSets(CType(MyObject, Cydalio.Olap.Data.PivotMeasure))
            Case PivotTableOperations.Segmentation_Run
                Me.RunSegmentationAnalysis(MyObject)
            Case PivotTableOperations.Exception_Create
                ' A measure opens the exceptions dialog; a ready exception joins the measure it names.
                If TypeOf MyObject Is Cydalio.Olap.Data.PivotException AndAlso Me.PivotMeasures IsNot Nothing Then Me.AddException(Me.PivotMeasures(CType(MyObject, Cydalio.Olap.Data.PivotException).MeasureName), CType(MyObject, Cydalio.Olap.Data.PivotException))
                Me.CreateException(TryCast(MyObject, Cydalio.Olap.Data.PivotMeasure))
            Case PivotTableOperations.Exception_Edit
                Me.EditException(TryCast(MyObject, Cydalio.Olap.Data.PivotException))
            Case PivotTableOperations.Exception_Remove
                Me.RemoveException(MyObject)
            Case PivotTableOperations.CalculatedMember_Create, PivotTableOperations.CalculatedMember_Edit, PivotTableOperations.CalculatedMember_Remove
                Me.DoCalculatedMemberOperation(MyOperation, MyObject)
            Case PivotTableOperations.CalculatedSet_Create, PivotTableOperations.CalculatedSet_Edit, PivotTableOperations.CalculatedSet_Remove
                Me.DoCalculatedSetOperation(MyOperation, MyObject)
            Case PivotTableOperations.ExportCalculatedSet_Local, PivotTableOperations.ExportNamedSet_Local
                Me.OnExportSet_MyRepository(MyOperation, MyObject)
            Case PivotTableOperations.HierarchyFunction_Add
                Me.DoHierarchyFunctionOperation(MyOperation, MyObject)
            Case PivotTableOperations.RemoveFilter, PivotTableOperations.ClearReportFilter
                Me.RemoveFilter(MyObject)
            Case PivotTableOperations.RemoveSubcube, PivotTableOperations.ReplaceSubcube
                Me.DoSubcubeOperation(MyOperation, TryCast(MyObject, Cydalio.Connectors.Olap.Hierarchy))
            Case PivotTableOperations.ReplaceFilter
                ' The members of a filter's hierarchy (given itself, as a filter member or as a pivot
                ' filter) are picked again and take its place on the filter axis, and the table runs.
                Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = TryCast(MyObject, Cydalio.Connectors.Olap.Hierarchy)
                If TypeOf MyObject Is Cydalio.OlapParser.ParserFilterMember Then MyHierarchy = CType(MyObject, Cydalio.OlapParser.ParserFilterMember).Hierarchy
                If TypeOf MyObject Is Cydalio.Olap.Data.PivotFilter Then MyHierarchy = CType(MyObject, Cydalio.Olap.Data.PivotFilter).Heirarchy
                If MyHierarchy Is Nothing OrElse mvarParserBuilder Is Nothing Then Exit Sub
                Dim MyMdxCommand As String = Me.ReplaceFilter(MyHierarchy)
                If Not String.IsNullOrEmpty(MyMdxCommand) Then Me.ExecuteQuery(MyMdxCommand, False)
            Case PivotTableOperations.IsolateMember, PivotTableOperations.IsolateMemberMore, PivotTableOperations.RemoveMember
                Me.DoMemberOperation(MyOperation, MyObject)
            Case PivotTableOperations.RowAxisFunction_Edit, PivotTableOperations.RowAxisFunction_Remove, PivotTableOperations.ColumnAxisFunction_Edit, PivotTableOperations.ColumnAxisFunction_Remove
                Me.DoAxisFunctionOperation(MyOperation, MyObject)
            Case PivotTableOperations.IsolateHierarchy, PivotTableOperations.RemoveHierarchy, PivotTableOperations.PositionTopLeft, PivotTableOperations.PositionRightBottom
                Me.DoHierarchyOperation(MyOperation, TryCast(MyObject, Cydalio.Connectors.Olap.Hierarchy))
            Case PivotTableOperations.HierarchyView_Members, PivotTableOperations.HierarchyView_Pivot
                Me.OnDisplayHierarchyView(TryCast(MyObject, Cydalio.Connectors.Olap.Hierarchy), If(MyOperation = PivotTableOperations.HierarchyView_Pivot, Cydalio.Olap.Data.PivotDisplayMode.Pivot, Cydalio.Olap.Data.PivotDisplayMode.Simple))
            Case PivotTableOperations.HierarchyView_VisualTotals
                Me.OnDisplayHierarchyVisualTotals(TryCast(MyObject, Cydalio.Connectors.Olap.Hierarchy))
            Case Else
                MyBase.DoThisOperation(MyOperation, MyObject)
        End Select
    End Sub

    ''' <summary>
    ''' Runs a segmentation over the grid's values: each data cell of the segmentation's measure
    ''' becomes one of its cells (greatest value first), which its summary then sorts into the
    ''' default, expected and found segments; a cell whose segment has a style in the grid takes it.
    ''' </summary>
    Private Sub RunSegmentationAnalysis(ByVal MyObject As Object)
        Dim MySegmentation As Cydalio.Olap.Data.Segmentation = TryCast(MyObject, Cydalio.Olap.Data.Segmentation)
        If MySegmentation Is Nothing OrElse MySegmentation.PivotMeasure Is Nothing OrElse mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count = 0 Then Exit Sub
        Me.OnPropertyChanged(Me, PivotTableEvents.Segmentation_Running, MyObject)
        MySegmentation.SegmentationCells.Clear()
        For MyRow As Integer = mvarStartRow To Me.Rows.Count - 1
            For MyColumn As Integer = mvarStartColumn To Me.Cols.Count - 1
                If Not Me.IsCellOfMeasure(MyRow - mvarStartRow, MyColumn - mvarStartColumn, MySegmentation.PivotMeasure) Then Continue For
                Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = Me.CellAt(MyColumn - mvarStartColumn, MyRow - mvarStartRow)
                If MyCell.Value Is Nothing OrElse Not IsNumeric(MyCell.Value) Then Continue For
                Dim MySegmentationCell As New AdomdSegmentationCell(MySegmentation, MyRow, MyColumn)
                MySegmentationCell.Value = CDbl(MyCell.Value)
                MySegmentationCell.Caption = String.Join(" - ", Enumerable.Range(0, mvarStartColumn).Select(Function(C) CStr(Me(MyRow, C))))
                MySegmentation.SegmentationCells.Add(MySegmentationCell)
            Next
        Next
        MySegmentation.PrepareSegments()
        For Each MySegmentationCell As Cydalio.Olap.Data.ISegmentationCell In MySegmentation.SegmentationCells
            Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = If(String.IsNullOrEmpty(MySegmentationCell.Style), Nothing, Me.Styles(MySegmentationCell.Style))
            If MyStyle IsNot Nothing Then Me.SetCellStyle(MySegmentationCell.Row, MySegmentationCell.Column, MyStyle)
        Next
        Me.OnPropertyChanged(Me, PivotTableEvents.Segmentation_Completed, MyObject)
    End Sub

    ''' <summary>
    ''' Runs a distribution analysis over the grid's values: each data cell of the analysis's
    ''' measure joins the first range whose Low to High holds its value, under its members' caption (the distribution
    ''' explorer's Range data lists it), and takes that range's back colour, through a cell style made for the range.
    ''' </summary>
    Private Sub RunDistributionAnalysis(ByVal MyObject As Object)
        Dim MyAnalysis As Cydalio.Olap.Data.DistributionAnalysis = TryCast(MyObject, Cydalio.Olap.Data.DistributionAnalysis)
        If MyAnalysis Is Nothing OrElse MyAnalysis.Ranges.Count = 0 OrElse mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count = 0 Then Exit Sub
        Me.OnPropertyChanged(Me, PivotTableEvents.Distribution_Running, MyObject)
        For MyIndex As Integer = 0 To MyAnalysis.Ranges.Count - 1
            Dim MyRange As Cydalio.Olap.Data.IDistributionRange = MyAnalysis.Ranges(MyIndex)
            Dim MyStyleName As String = "DA_" & MyAnalysis.UniqueName & "_" & MyIndex.ToString()
            If Me.Styles(MyStyleName) IsNot Nothing Then Me.Styles.Remove(MyStyleName)
            Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = Me.Styles.Add(MyStyleName)
            MyStyle.BackColor = MyRange.BackColor
            MyRange.Style = MyStyle
            MyRange.Cells.Clear()
            MyRange.IsFound = False
        Next
        For MyRow As Integer = mvarStartRow To Me.Rows.Count - 1
            For MyColumn As Integer = mvarStartColumn To Me.Cols.Count - 1
                If Not Me.IsCellOfMeasure(MyRow - mvarStartRow, MyColumn - mvarStartColumn, MyAnalysis.PivotMeasure) Then Continue For
                Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = Me.CellAt(MyColumn - mvarStartColumn, MyRow - mvarStartRow)
                If MyCell.Value Is Nothing OrElse Not IsNumeric(MyCell.Value) Then Continue For
                Dim MyValue As Double = CDbl(MyCell.Value)
                For Each MyRange As Cydalio.Olap.Data.IDistributionRange In MyAnalysis.Ranges
                    If MyValue >= CDbl(MyRange.Low) AndAlso MyValue <= CDbl(MyRange.High) Then
                        MyRange.AddRangeCell(MyRow, MyColumn, MyValue).Caption = Me.GetCellMembersCaption(MyRow, MyColumn)
                        MyRange.IsFound = True
                        Me.SetCellStyle(MyRow, MyColumn, CType(MyRange.Style, C1.Win.C1FlexGrid.CellStyle))
                        Exit For
                    End If
                Next
            Next
        Next
        Me.OnPropertyChanged(Me, PivotTableEvents.Distribution_Completed, MyObject)
    End Sub

    ''' <summary>
    ''' Takes a distribution analysis (given itself, or as its measure) off the grid: the cells its
    ''' ranges coloured lose their range style, and the ranges are emptied.
    ''' </summary>
    Private Sub RemoveDistributionAnalysis(ByVal MyObject As Object)
        Dim MyAnalysis As Cydalio.Olap.Data.DistributionAnalysis = TryCast(MyObject, Cydalio.Olap.Data.DistributionAnalysis)
        If TypeOf MyObject Is Cydalio.Olap.Data.PivotMeasure Then MyAnalysis = TryCast(CType(MyObject, Cydalio.Olap.Data.PivotMeasure).DistributionAnalysis, Cydalio.Olap.Data.DistributionAnalysis)
        If MyAnalysis Is Nothing Then Exit Sub
        Me.OnPropertyChanged(Me, PivotTableEvents.Distribution_Removing, MyObject)
        For Each MyRange As Cydalio.Olap.Data.IDistributionRange In MyAnalysis.Ranges
            For Each MyCell As Cydalio.Olap.Data.IDistributionCell In MyRange.Cells
                If MyCell.Row < Me.Rows.Count AndAlso MyCell.Column < Me.Cols.Count Then Me.SetCellStyle(MyCell.Row, MyCell.Column, CType(Nothing, C1.Win.C1FlexGrid.CellStyle))
            Next
            MyRange.Cells.Clear()
            MyRange.IsFound = False
        Next
        Me.OnPropertyChanged(Me, PivotTableEvents.Distribution_Removed, MyObject)
    End Sub

#End Region

#Region " Report filters "

    ''' <summary>
    ''' The report's filters join the table's filter axis: each object whose hierarchy the axis did
    ''' not filter yet is added (one already filtered keeps its members), and the table runs again
    ''' when one was added.
    ''' </summary>
    Public Overrides Sub AddReportFilters(ByVal MyParserObjects As Cydalio.OlapParser.ParserObjects, Optional ByVal MyReplace As Boolean = False)
        If MyParserObjects Is Nothing OrElse MyParserObjects.Count <= 0 OrElse mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyFilterParser As Cydalio.OlapParser.Parser = mvarParserBuilder.FilterParser
        Dim MyFiltered As New List(Of String)
        For Each MyParserHierarchy As Cydalio.OlapParser.ParserHierarchy In MyFilterParser.ParserHierarchies
            MyFiltered.Add(MyParserHierarchy.UniqueName)
        Next
        Dim MyAdded As Boolean = False
        For Each MyParserObject As Cydalio.OlapParser.ParserObject In MyParserObjects
            If MyParserObject.ParserHierarchy Is Nothing OrElse MyFiltered.Contains(MyParserObject.ParserHierarchy.UniqueName) Then Continue For
            MyFilterParser.AddParserObject(MyParserObject)
            MyAdded = True
        Next
        If MyAdded Then Me.ExecuteFilterAxis()
    End Sub

    ''' <summary>
    ''' A report filter the table holds (by unique name) takes the given members in its
    ''' hierarchy's place on the filter axis, and the table runs again.
    ''' </summary>
    Public Overrides Sub ReplaceParserFilter(ByRef MySource As Cydalio.OlapParser.ParserFilterMember, ByVal MyParserObjects As Cydalio.OlapParser.ParserObjects)
        If MySource Is Nothing OrElse MySource.ParserHierarchy Is Nothing OrElse MyParserObjects Is Nothing OrElse MyParserObjects.Count <= 0 OrElse mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyFilterParser As Cydalio.OlapParser.Parser = mvarParserBuilder.FilterParser
        If MyFilterParser.ParserFilterMembers Is Nothing OrElse MyFilterParser.ParserFilterMembers(MySource.UniqueName) Is Nothing Then Exit Sub
        MyFilterParser.ReplaceHierarchy(MySource.Hierarchy, MyParserObjects)
        Me.ExecuteFilterAxis()
    End Sub

    ''' <summary>
    ''' The members to put in a report filter's place: picked in the filter members dialog of its
    ''' hierarchy, opened on the member the filter holds; empty when the dialog is cancelled.
    ''' </summary>
    Public Overrides Function GetReportFilters(ByRef MyParserFilterMember As Cydalio.OlapParser.ParserFilterMember) As Cydalio.OlapParser.ParserObjects
        Dim MyResult As New Cydalio.OlapParser.ParserObjects
        If MyParserFilterMember Is Nothing OrElse MyParserFilterMember.ParserHierarchy Is Nothing OrElse MyParserFilterMember.Hierarchy Is Nothing Then Return MyResult
        Dim MyMember As Cydalio.Connectors.Olap.Member = Nothing
        If mvarParserBuilder IsNot Nothing Then
            For Each MyParserObject As Cydalio.OlapParser.ParserObject In mvarParserBuilder.FilterParser.ParserObjects
                If TypeOf MyParserObject.ServerObject Is Cydalio.Connectors.Olap.Member AndAlso String.Equals(MyParserObject.UniqueName, MyParserFilterMember.UniqueName, StringComparison.OrdinalIgnoreCase) Then
                    MyMember = CType(MyParserObject.ServerObject, Cydalio.Connectors.Olap.Member)
                End If
            Next
        End If
        Using MyDialog As New Cydalio.Win.OLAP.Source.DialogSelectFilterMembers(MyParserFilterMember.Hierarchy, Me.ColorSchema, True)
            MyDialog.MultiSelect = True
            MyDialog.Initialise(MyMember)
            MyDialog.ShowDialog()
            If MyDialog.DialogOk AndAlso MyDialog.ParserObjects IsNot Nothing Then MyResult = MyDialog.ParserObjects
        End Using
        Return MyResult
    End Function

    ''' <summary>
    ''' A filter's hierarchy (given itself, as a filter member or as a pivot filter: the filter explorer's
    ''' remove, the report's clear) leaves the filter axis, and the table runs again.
    ''' </summary>
    Private Sub RemoveFilter(ByVal MyObject As Object)
        Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = TryCast(MyObject, Cydalio.Connectors.Olap.Hierarchy)
        If TypeOf MyObject Is Cydalio.OlapParser.ParserFilterMember Then MyHierarchy = CType(MyObject, Cydalio.OlapParser.ParserFilterMember).Hierarchy
        If TypeOf MyObject Is Cydalio.Olap.Data.PivotFilter Then MyHierarchy = CType(MyObject, Cydalio.Olap.Data.PivotFilter).Heirarchy
        If MyHierarchy Is Nothing OrElse mvarParserBuilder Is Nothing Then Exit Sub
        mvarParserBuilder.FilterParser.RemoveHierarchy(MyHierarchy)
        Me.ExecuteFilterAxis()
    End Sub

    ''' <summary>
    ''' A hierarchy of the table's subcube (the window's Pivot Data Subcube group) leaves it, or takes the members picked
    ''' again in the filter members dialog of the hierarchy in its place; the subcube's MDX is made again and the table
    ''' runs. No piece of the first commit holds these operations.
    ''' </summary>
    Private Sub DoSubcubeOperation(ByVal MyOperation As PivotTableOperations, ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy)
        If MyHierarchy Is Nothing OrElse mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyParser As Cydalio.OlapParser.Parser = mvarParserBuilder.SubcubeParser
        If MyOperation = PivotTableOperations.ReplaceSubcube Then
            Dim MyObjects As Cydalio.OlapParser.ParserObjects = Nothing
            Using MyDialog As New Cydalio.Win.OLAP.Source.DialogSelectFilterMembers(MyHierarchy, Me.ColorSchema, True)
                MyDialog.MultiSelect = True
                MyDialog.ShowDialog()
                If MyDialog.DialogOk Then MyObjects = MyDialog.ParserObjects
            End Using
            If MyObjects Is Nothing OrElse MyObjects.Count = 0 Then Exit Sub
            MyParser.ReplaceHierarchy(MyHierarchy, MyObjects)
        Else
            MyParser.RemoveHierarchy(MyHierarchy)
        End If
        MyParser.PrepareMdxForSubcube(mvarParserBuilder.Cube, False)
        Dim MyMdxCommand As String = CStr(mvarParserBuilder)
        If Not String.IsNullOrEmpty(MyMdxCommand) Then Me.ExecuteQuery(MyMdxCommand, False)
    End Sub

    ''' <summary>The filter axis makes its WHERE clause again, and the table runs the builder's MDX.</summary>
    Private Sub ExecuteFilterAxis()
        mvarParserBuilder.FilterParser.PrepareWhereMdx(True)
        Dim MyMdxCommand As String = CStr(mvarParserBuilder)
        If Not String.IsNullOrEmpty(MyMdxCommand) Then Me.ExecuteQuery(MyMdxCommand, False)
    End Sub

#End Region

#Region " Cell values "

    ''' <summary>
    ''' The value behind a grid position (the Excel export's cell value): a data cell's number,
    ''' its formatted text when it holds no number, else what the grid shows.
    ''' </summary>
    Public Overrides Function GetCellValue(ByVal MyRow As Integer, ByVal MyCol As Integer) As Object
        Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = TryCast(Me.GetUserData(MyRow, MyCol), Microsoft.AnalysisServices.AdomdClient.Cell)
        If MyCell Is Nothing Then Return Me(MyRow, MyCol)
        If MyCell.Value Is Nothing OrElse IsNumeric(MyCell.Value) OrElse String.IsNullOrEmpty(MyCell.FormattedValue) Then Return MyCell.Value
        Return MyCell.FormattedValue
    End Function

#End Region

#Region " Axis functions "

    ''' <summary>
    ''' An axis function (top count, filter...) of the rows or the columns: edit asks the functions
    ''' dialog for it again and puts the answer in its place, remove takes it off; the axis is
    ''' prepared again and the table runs.
    ''' </summary>
    Private Sub DoAxisFunctionOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        Dim MyParserFunction As Cydalio.OlapParser.ParserFunction = TryCast(MyObject, Cydalio.OlapParser.ParserFunction)
        If MyParserFunction Is Nothing OrElse mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyIsRow As Boolean = MyOperation = PivotTableOperations.RowAxisFunction_Edit OrElse MyOperation = PivotTableOperations.RowAxisFunction_Remove
        Dim MyParser As Cydalio.OlapParser.Parser = If(MyIsRow, mvarParserBuilder.RowParser, mvarParserBuilder.ColumnParser)
        Dim MyIndex As Integer = MyParser.ParserFunctions.IndexOf(MyParserFunction)
        If MyIndex < 0 Then Exit Sub
        If MyOperation = PivotTableOperations.RowAxisFunction_Remove OrElse MyOperation = PivotTableOperations.ColumnAxisFunction_Remove Then
            MyParser.ParserFunctions.RemoveAt(MyIndex)
        Else
            Dim MyNewFunction As Cydalio.OlapParser.ParserFunction = Me.GetParserFunction(MyParserFunction.FunctionName)
            If MyNewFunction Is Nothing Then Exit Sub
            MyParser.ParserFunctions(MyIndex) = MyNewFunction
        End If
        MyParser.PrepareMdx(If(MyIsRow, Cydalio.Olap.Data.PivotAxisIndex.Rows, Cydalio.Olap.Data.PivotAxisIndex.Columns), False)
        Dim MyMdxCommand As String = CStr(mvarParserBuilder)
        If Not String.IsNullOrEmpty(MyMdxCommand) Then Me.ExecuteQuery(MyMdxCommand, False)
    End Sub

#End Region

#Region " Icon sets "

    ''' <summary>
    ''' Gives each data cell of the measure the icon (of the host's ImageList16, five to a set as the rules dialog shows
    ''' them) of the first rule of its icon set whose bounds its value meets: its percent between the least and greatest
    ''' value of its column (series) or of all the measure's cells (set), or the value itself for a Number rule; no icon
    ''' where no rule is met or the icon set applies to nothing.
    ''' </summary>
    Private Sub DisplayIconSets(ByVal MyMeasure As Cydalio.Olap.Data.PivotMeasure)
        Dim MyFormatting As Cydalio.Olap.Data.IconSetFormatting = MyMeasure.IconSetFormatting
        Dim MyCells As New List(Of Tuple(Of Integer, Integer, Double))
        For MyRow As Integer = mvarStartRow To Me.Rows.Count - 1
            For MyColumn As Integer = mvarStartColumn To Me.Cols.Count - 1
                Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = TryCast(Me.GetUserData(MyRow, MyColumn), Microsoft.AnalysisServices.AdomdClient.Cell)
                If MyCell IsNot Nothing AndAlso IsNumeric(MyCell.Value) AndAlso Me.GetPivotMeasure(MyRow, MyColumn) Is MyMeasure Then MyCells.Add(Tuple.Create(MyRow, MyColumn, CDbl(MyCell.Value)))
            Next
        Next
        Dim MyFirstIcon As Integer = If(MyFormatting.IconSetsEnum = Cydalio.Olap.Data.IconSetsEnum.Arrows5, 161, If(MyFormatting.IconSetsEnum = Cydalio.Olap.Data.IconSetsEnum.Boxes5, 166, 171))
        For Each MyCell As Tuple(Of Integer, Integer, Double) In MyCells
            Dim MyImage As Image = Nothing
            If MyFormatting.IconSetAppliesEnum <> Cydalio.Olap.Data.IconSetAppliesEnum.ISA_None AndAlso Me.ImageList16 IsNot Nothing Then
                Dim MyScope As List(Of Double) = MyCells.Where(Function(O) MyFormatting.IconSetAppliesEnum = Cydalio.Olap.Data.IconSetAppliesEnum.ISA_Set OrElse O.Item2 = MyCell.Item2).Select(Function(O) O.Item3).ToList()
                Dim MyPercent As Double = If(MyScope.Max() = MyScope.Min(), 100, 100 * (MyCell.Item3 - MyScope.Min()) / (MyScope.Max() - MyScope.Min()))
                For Each MyRule As Cydalio.Olap.Data.IconSetFormattingRule In MyFormatting.IconSetFormattingRules
                    Dim MyValue As Double = If(MyRule.Type = Cydalio.Olap.Data.IconSetsRuleTypeEnum.Number, MyCell.Item3, MyPercent)
                    If IsRuleMet(MyValue, MyRule.Operator1, MyRule.Value1) AndAlso IsRuleMet(MyValue, MyRule.Operator2, MyRule.Value2) AndAlso MyFirstIcon + CInt(MyRule.Rule) < Me.ImageList16.Images.Count Then
                        MyImage = Me.ImageList16.Images(MyFirstIcon + CInt(MyRule.Rule))
                        Exit For
                    End If
                Next
            End If
            Me.SetCellImage(MyCell.Item1, MyCell.Item2, MyImage)
        Next
    End Sub

    ''' <summary>
    ''' A query's result shows again what the Conditional Analysis tab gave each measure: a format other than its cube
    ''' measure's, and the icons of its icon set rules.
    ''' </summary>
    Private Sub DisplayConditionalFormats()
        For Each MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure In Me.PivotMeasures
            If MyPivotMeasure.Measure IsNot Nothing AndAlso MyPivotMeasure.FormatString <> MyPivotMeasure.Measure.FormatString Then Me.DoThisOperation(PivotTableOperations.Format, MyPivotMeasure)
            If MyPivotMeasure.IconSetFormattingDefined AndAlso MyPivotMeasure.IconSetFormatting.IconSetAppliesEnum <> Cydalio.Olap.Data.IconSetAppliesEnum.ISA_None Then Me.DisplayIconSets(MyPivotMeasure)
        Next
    End Sub

    Private Shared Function IsRuleMet(ByVal MyValue As Double, ByVal MyOperator As Cydalio.Olap.Data.IconSetsRuleOperatorEnum, ByVal MyBound As Double) As Boolean
        Select Case MyOperator
            Case Cydalio.Olap.Data.IconSetsRuleOperatorEnum.GreaterThan : Return MyValue > MyBound
            Case Cydalio.Olap.Data.IconSetsRuleOperatorEnum.GreaterThanorEqual : Return MyValue >= MyBound
            Case Cydalio.Olap.Data.IconSetsRuleOperatorEnum.LessThan : Return MyValue < MyBound
        End Select
        Return MyValue <= MyBound
    End Function

#End Region

#Region " Data bars "

    ''' <summary>
    ''' Paints a data cell of a measure whose data bar is set (for its series or for the whole
    ''' set): the cell's background, a bar in the bar's colours as long as the cell's share of the
    ''' greatest value (of its column for a series, of all the measure's cells for a set), then the
    ''' cell's text over it. Other cells paint as the grid paints them.
    ''' </summary>
    Protected Overrides Sub OnOwnerDrawCell(ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs)
        MyBase.OnOwnerDrawCell(e)
        If Me.DrawSparklineCell(e) Then Exit Sub
        If mvarCellSet Is Nothing OrElse e.Row < mvarStartRow OrElse e.Col < mvarStartColumn Then Exit Sub
        Dim MyMeasure As Cydalio.Olap.Data.PivotMeasure = Me.GetPivotMeasure(e.Row, e.Col)
        If MyMeasure Is Nothing OrElse Not MyMeasure.PivotDataBar.Valid Then Exit Sub
        Dim MyValue As Object = Me.GetCellValue(e.Row, e.Col)
        If MyValue Is Nothing OrElse Not IsNumeric(MyValue) Then Exit Sub
        Dim MyMax As Double = Me.GetDataBarMaximum(MyMeasure, If(MyMeasure.PivotDataBar.Type = Cydalio.Olap.Data.IconSetAppliesEnum.ISA_Series, e.Col, -1))
        If MyMax = 0 Then Exit Sub
        e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Background Or C1.Win.C1FlexGrid.DrawCellFlags.Border)
        Dim MyBar As Rectangle = e.Bounds
        MyBar.Width = CInt(MyBar.Width * Math.Abs(CDbl(MyValue)) / MyMax)
        MyBar.Inflate(-2, -2)
        Using MyBorder As New SolidBrush(MyMeasure.PivotDataBar.BorderColor), MyFill As New SolidBrush(MyMeasure.PivotDataBar.Color)
            e.Graphics.FillRectangle(MyBorder, MyBar)
            MyBar.Inflate(-1, -1)
            e.Graphics.FillRectangle(MyFill, MyBar)
        End Using
        e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Content)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' The greatest absolute value of a measure's data cells, in one column (MyColumn) or in all
    ''' (-1); kept for the cell set shown, so a repaint does not read the grid again.
    ''' </summary>
    Private Function GetDataBarMaximum(ByVal MyMeasure As Cydalio.Olap.Data.PivotMeasure, ByVal MyColumn As Integer) As Double
        If mvarDataBarCellSet IsNot mvarCellSet Then
            mvarDataBarMaximum.Clear()
            mvarDataBarCellSet = mvarCellSet
        End If
        Dim MyKey As String = MyMeasure.Name & "|" & MyColumn.ToString()
        If Not mvarDataBarMaximum.ContainsKey(MyKey) Then
            Dim MyMax As Double = 0
            For MyRow As Integer = mvarStartRow To Me.Rows.Count - 1
                For MyCol As Integer = mvarStartColumn To Me.Cols.Count - 1
                    If MyColumn >= 0 AndAlso MyCol <> MyColumn Then Continue For
                    If Me.GetPivotMeasure(MyRow, MyCol) IsNot MyMeasure Then Continue For
                    Dim MyValue As Object = Me.GetCellValue(MyRow, MyCol)
                    If MyValue IsNot Nothing AndAlso IsNumeric(MyValue) Then MyMax = Math.Max(MyMax, Math.Abs(CDbl(MyValue)))
                Next
            Next
            mvarDataBarMaximum(MyKey) = MyMax
        End If
        Return mvarDataBarMaximum(MyKey)
    End Function

    Private mvarDataBarCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet
    Private ReadOnly mvarDataBarMaximum As New Dictionary(Of String, Double)

#End Region

#Region " Cell tooltips "

    ''' <summary>
    ''' Entering a data cell gives the table its tooltip (when the host form shows tooltips): the
    ''' cell's note over the cell when it has one (GetCellNoteAtMouse), else the cell's measure,
    ''' value and row and column members (GetToolStripString); other cells have none.
    ''' </summary>
    Protected Overrides Sub OnMeMouseEnterCell(ByVal MySender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        If Not Me.ShowToolTips OrElse Me.C1SuperTooltip Is Nothing OrElse e.Row < 0 OrElse e.Col < 0 Then Exit Sub
        Dim MyNote As CellNote = Me.GetCellNoteAtMouse()
        If MyNote IsNot Nothing Then
            MyNote.NoteRect = Me.RectangleToScreen(Me.GetCellRect(e.Row, e.Col))
            Exit Sub
        End If
        Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = TryCast(Me.GetUserData(e.Row, e.Col), Microsoft.AnalysisServices.AdomdClient.Cell)
        Me.C1SuperTooltip.SetToolTip(Me, If(MyCell Is Nothing, String.Empty, Me.GetToolStripString(MyCell, e.Row, e.Col)))
    End Sub

#End Region

#Region " Icon sets "

    ''' <summary>
    ''' The members an icon set's rules can be kept to (011's icon set rules dialog): those of the
    ''' first hierarchy on the columns that is not the measures, as the shown cell set holds them.
    ''' </summary>
    Public Overrides Function GetIconSetMembers() As Cydalio.Connectors.Olap.Members
        Dim MyMembers As New Cydalio.Connectors.Olap.Members()
        Dim MyCube As Cydalio.Connectors.Olap.Cube = Me.Cube
        If mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count = 0 OrElse MyCube Is Nothing Then Return MyMembers
        Dim MyHierarchy As String = Nothing
        For Each MyPosition As Microsoft.AnalysisServices.AdomdClient.Position In mvarCellSet.Axes(0).Positions
            For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In MyPosition.Members
                If MyMember.UniqueName.StartsWith("[Measures].", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim MyCubeMember As Cydalio.Connectors.Olap.Member = MyCube.MemberFromUniqueName(MyMember.UniqueName)
                If MyCubeMember Is Nothing Then Continue For
                If MyHierarchy Is Nothing Then MyHierarchy = MyCubeMember.Hierarchy.UniqueName
                If MyCubeMember.Hierarchy.UniqueName = MyHierarchy AndAlso Not MyMembers.Exists(Function(M) M.UniqueName = MyCubeMember.UniqueName) Then MyMembers.Add(MyCubeMember)
            Next
        Next
        Return MyMembers
    End Function

#End Region

#Region " Drag and drop "

    ''' <summary>
    ''' A cube object dropped (from the cube browser) on a header cell joins the axis that shows
    ''' that header's member, as the cube browser's add to rows/columns requests do
    ''' (DoDimensionSourceRequest); a drop elsewhere adds nothing.
    ''' </summary>
    Protected Overrides Sub DropItemOnPivotTable(ByVal MyDataObject As Object)
        If MyDataObject Is Nothing Then Exit Sub
        Dim MyHit As C1.Win.C1FlexGrid.HitTestInfo = Me.HitTest(Me.PointToClient(Control.MousePosition))
        If MyHit.Row < 0 OrElse MyHit.Column < 0 Then Exit Sub
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member = TryCast(Me.GetUserData(MyHit.Row, MyHit.Column), Microsoft.AnalysisServices.AdomdClient.Member)
        If MyMember Is Nothing Then Exit Sub
        Select Case Me.GetTableAxisIndex(MyMember)
            Case Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow
                Me.DoDimensionSourceRequest(CubeObjectsSourceEnum.AddToRow, MyDataObject)
            Case Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn
                Me.DoDimensionSourceRequest(CubeObjectsSourceEnum.AddToColumn, MyDataObject)
        End Select
    End Sub

#End Region

End Class
