Imports Cydalio.Olap.Data

Namespace Win.OLAP
    ' Members of PivotTable that its callers use and that the first commit holds only in a form
    ' written for another design (see PivotTable.6.Other.vb): here as the build reads them.
    Partial Public MustInherit Class PivotTable

        ''' <summary>
        ''' The ribbon's Find on a hierarchy: the member search dialog opens in find mode on it, and the first
        ''' header cell showing a member it found is selected (the grid scrolls to it).
        ''' </summary>
        Public Overridable Sub Find(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy)
            If MyHierarchy Is Nothing Then Exit Sub
            Using MyDialog As New Source.DialogSearchMembersComplex(MyHierarchy, Me.ColorSchema, True)
                MyDialog.ShowDialog(Me)
                If Not MyDialog.DialogOk OrElse MyDialog.Members Is Nothing Then Exit Sub
                For Each MyMember As Cydalio.Connectors.Olap.Member In MyDialog.Members
                    For MyRow As Integer = 0 To Me.Rows.Count - 1
                        For MyCol As Integer = 0 To Me.Cols.Count - 1
                            If (MyRow < Me.Rows.Fixed OrElse MyCol < Me.Cols.Fixed) AndAlso CStr(Me(MyRow, MyCol)) = MyMember.Caption Then
                                Me.Select(MyRow, MyCol)
                                Exit Sub
                            End If
                        Next
                    Next
                Next
            End Using
        End Sub

        ' The column header rows: one row for each hierarchy on axis 0.
        Public ReadOnly Property FixedRowCount As Integer
            Get
                If PivotData Is Nothing OrElse PivotData.PivotAxes.Count = 0 Then Return 0
                Return PivotData.PivotAxes(0).PivotHierarchies.Count
            End Get
        End Property

        ' The row header columns: one column for each hierarchy on axis 1.
        Public ReadOnly Property FixedColCount As Integer
            Get
                If PivotData Is Nothing OrElse PivotData.PivotAxes.Count < 2 Then Return 0
                Return PivotData.PivotAxes(1).PivotHierarchies.Count
            End Get
        End Property

        Public ReadOnly Property MeasureAxis() As PivotAxisIndex
            Get
                If PivotData Is Nothing Then Return PivotAxisIndex.AxisIndexUndefined
                Return PivotData.MeasureAxis
            End Get
        End Property

        ' The data rows and columns of the result, as PivotData counts them.
        Public ReadOnly Property RowCount() As Integer
            Get
                If PivotData Is Nothing Then Return 0
                Return PivotData.RowCount
            End Get
        End Property

        Public ReadOnly Property ColumnCount() As Integer
            Get
                If PivotData Is Nothing Then Return 0
                Return PivotData.ColumnCount
            End Get
        End Property

        ' The measures of the result, as PivotData holds them.
        Public ReadOnly Property PivotMeasures() As Cydalio.Olap.Data.PivotMeasures
            Get
                If PivotData Is Nothing Then Return Nothing
                Return PivotData.PivotMeasures
            End Get
        End Property

        ' The measures of the layout shown, kept in TempMeasures before a new layout's pivot data replaces them (the history's
        ' steps, a new query builder), as the first commit kept them in PivotCollection (008 AdomdPivotTable.35.2.Other); the
        ' result of the new layout gives its measures their settings again (008 RestorePivotMeasures).
        Protected Sub KeepPivotMeasures()
            Me.TempMeasures.Clear()
            If mvarPivotData IsNot Nothing Then Me.TempMeasures.AddRange(mvarPivotData.PivotMeasures)
        End Sub

        ' The graphs drawn from this table are closed when the table has none left to redraw.
        Protected Sub CloseGraph()
            Me.PivotGraphs.Clear()
        End Sub

        Protected Sub CloseGraph3D()
            Me.PivotGraphs3D.Clear()
        End Sub

        ' Events other than the graph ones reach the form only while this is on.
        Public Property EnableEvents As Boolean = True

        ' Column header images sit on the left of the caption when set; kept with the table's
        ' other properties.
        Public Property ImagesOnLeft As Boolean
            Get
                Dim MyProp As PivotProperty = Me.PivotProperties("ImagesOnLeft")
                Return MyProp IsNot Nothing AndAlso MyProp.Value() IsNot Nothing AndAlso CBool(MyProp.Value())
            End Get
            Set(ByVal MyValue As Boolean)
                Me.PivotProperties.SetProperty("ImagesOnLeft", GetType(Boolean), MyValue)
            End Set
        End Property

        ' The form keeps its display mode commands in step with the table through this event.
        Protected Sub UpdateDisplayModeCommands(ByVal MyMode As PivotDisplayMode)
            Me.OnPropertyChanged(Me, PivotTableEvents.DisplayModeChanged, MyMode)
        End Sub

        ' The measures laid out along the columns, and along the rows.
        Protected ReadOnly Property ValueFieldCount As Integer
            Get
                Return If(Me.MeasureAxis = PivotAxisIndex.AxisIndexColumn, Me.MeasureCount, 0)
            End Get
        End Property

        Protected ReadOnly Property RowValueCount As Integer
            Get
                Return If(Me.MeasureAxis = PivotAxisIndex.AxisIndexRow, Me.MeasureCount, 0)
            End Get
        End Property

        ' The current value of a parameter, asked of the user; True when the dialog is confirmed.
        Public Function ChangeValue(ByRef MyPivotParameter As Cydalio.Solutions.PivotParameter) As Boolean Implements Cydalio.Solutions.IQueryPivot.ChangeValue, Cydalio.Solutions.IQuery.ChangeValue
            If MyPivotParameter Is Nothing Then Return False
            Using MyDialog As New Cydalio.Win.OLAP.Source.DialogParameterCurrentValue(MyPivotParameter, Me.ColorSchema)
                MyDialog.Font = Me.Font
                MyDialog.ShowDialog(Me)
                If Not MyDialog.DialogOk Then Return False
                MyPivotParameter.CurrentValue = MyDialog.CurrentValue
                Return True
            End Using
        End Function

        ' The MDX command behind the table: its pivot data holds the query's clauses.
        Public ReadOnly Property PivotCommand() As Cydalio.Olap.Data.IPivotCommand Implements Cydalio.Solutions.IQueryPivot.Query
            Get
                Return Me.PivotData
            End Get
        End Property

        ' The smart panel holding the table (the nearest one among its parents), Nothing when none.
        Public ReadOnly Property Panel() As Cydalio.Win.Controls.SmartPanel
            Get
                Dim MyParent As Control = Me.Parent
                While MyParent IsNot Nothing AndAlso Not TypeOf MyParent Is Cydalio.Win.Controls.SmartPanel
                    MyParent = MyParent.Parent
                End While
                Return CType(MyParent, Cydalio.Win.Controls.SmartPanel)
            End Get
        End Property

        ' A data cell of the grid is selected: the cursor stands below the fixed rows and right of
        ' the fixed columns.
        Public ReadOnly Property IsCellSelected() As Boolean
            Get
                Return Me.Row >= Me.Rows.Fixed AndAlso Me.Row < Me.Rows.Count AndAlso Me.Col >= Me.Cols.Fixed AndAlso Me.Col < Me.Cols.Count
            End Get
        End Property

        ' The object behind the grid's selected cell, which 011's icon set and data bar menus hand
        ' on: the engine's table (008) knows the measure of a cell; Nothing here.
        Public Overridable ReadOnly Property SelectedObject() As Object
            Get
                Return Nothing
            End Get
        End Property

        ' The selected cell stands for a measure (SelectedObject is a PivotMeasure).
        Public ReadOnly Property HasSelectedPivotMeasure() As Boolean
            Get
                Return TypeOf Me.SelectedObject Is Cydalio.Olap.Data.PivotMeasure
            End Get
        End Property

        ' The table's query is built from the cube's members (a parser builder), so its members can
        ' be drilled into and the table can connect to its cube again; a free MDX query has none.
        Public ReadOnly Property IsDrillEnabled() As Boolean
            Get
                Return Me.ParserBuilder IsNot Nothing
            End Get
        End Property

        ' Connects the table to its own data source's cube again and runs its query there.
        Public Sub Reconnect()
            Me.ChangeDataSource(Me.QueryDataSource)
        End Sub

        ''' <summary>
        ''' The insert-function menus' Dynamic Functions: each shown one (by the show mode of its function and side) is a
        ''' line of each data column's (Top, Bottom) or data row's (Left, Right) sum or average, which the table computes
        ''' again from the cells it shows each time it lays them out (OnShowDynamicFunctions), where a static function's
        ''' line (ShowData) keeps the values of the cells it was shown on.
        ''' </summary>
        Protected ReadOnly DynamicFunctions As New List(Of PivotShowMode)

        Public Property ShowDynamicSumsTop As Boolean
            Get
                Return Me.DynamicFunctions.Contains(PivotShowMode.SumsTop)
            End Get
            Set(ByVal value As Boolean)
                Me.SetDynamicFunction(PivotShowMode.SumsTop, value)
            End Set
        End Property

        Public Property ShowDynamicSumsBottom As Boolean
            Get
                Return Me.DynamicFunctions.Contains(PivotShowMode.SumsBottom)
            End Get
            Set(ByVal value As Boolean)
                Me.SetDynamicFunction(PivotShowMode.SumsBottom, value)
            End Set
        End Property

        Public Property ShowDynamicSumsLeft As Boolean
            Get
                Return Me.DynamicFunctions.Contains(PivotShowMode.SumsLeft)
            End Get
            Set(ByVal value As Boolean)
                Me.SetDynamicFunction(PivotShowMode.SumsLeft, value)
            End Set
        End Property

        Public Property ShowDynamicSumsRight As Boolean
            Get
                Return Me.DynamicFunctions.Contains(PivotShowMode.SumsRight)
            End Get
            Set(ByVal value As Boolean)
                Me.SetDynamicFunction(PivotShowMode.SumsRight, value)
            End Set
        End Property

        Public Property ShowDynamicAverageTop As Boolean
            Get
                Return Me.DynamicFunctions.Contains(PivotShowMode.AverageTop)
            End Get
            Set(ByVal value As Boolean)
                Me.SetDynamicFunction(PivotShowMode.AverageTop, value)
            End Set
        End Property

        Public Property ShowDynamicAverageBottom As Boolean
            Get
                Return Me.DynamicFunctions.Contains(PivotShowMode.AverageBottom)
            End Get
            Set(ByVal value As Boolean)
                Me.SetDynamicFunction(PivotShowMode.AverageBottom, value)
            End Set
        End Property

        Public Property ShowDynamicAverageLeft As Boolean
            Get
                Return Me.DynamicFunctions.Contains(PivotShowMode.AverageLeft)
            End Get
            Set(ByVal value As Boolean)
                Me.SetDynamicFunction(PivotShowMode.AverageLeft, value)
            End Set
        End Property

        Public Property ShowDynamicAverageRight As Boolean
            Get
                Return Me.DynamicFunctions.Contains(PivotShowMode.AverageRight)
            End Get
            Set(ByVal value As Boolean)
                Me.SetDynamicFunction(PivotShowMode.AverageRight, value)
            End Set
        End Property

        Private Sub SetDynamicFunction(ByVal MyMode As PivotShowMode, ByVal MyShow As Boolean)
            If MyShow = Me.DynamicFunctions.Contains(MyMode) Then Exit Sub
            If MyShow Then Me.DynamicFunctions.Add(MyMode) Else Me.DynamicFunctions.Remove(MyMode)
            Me.OnShowDynamicFunctions()
        End Sub

        ''' <summary>Lays the shown dynamic functions' lines out again on the table's cells.</summary>
        Protected Overridable Sub OnShowDynamicFunctions()
        End Sub

    End Class
End Namespace
