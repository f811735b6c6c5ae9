' Turns the current ADOMD cellset into a self-contained SmartTable and can copy the pivot's
' display metadata onto it. Positions of axis 0 become data columns, and their members fill header
' rows across the top. Positions of axis 1 become data rows, and their members fill header columns
' on the left. Cell values fill the remaining block. Measure descriptors (Statics) are gathered
' from header members or the filter axis, and metadata measures can replace them. Grid redraws are
' suspended for the whole build.
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable : Inherits PivotTable

    ''' <summary>
    ''' Returns Nothing when the cellset has no axis 0 or the first step fails. Exceptions are
    ''' swallowed, so a failure part-way returns whatever table was built up to that point.
    ''' </summary>
    Public Overrides Function GetSmartTableFromCellset(Optional ByVal MyIncludeMeta As Boolean = True) As SmartTable
        Dim RowAxe As Axis
        Dim ColAxe As Axis
        Dim FixedRows As Integer
        Dim CSFixedRows As Integer
        Dim FixedColumns As Integer
        Dim CSFixedColumns As Integer
        Dim mvarColumns As Integer
        Dim mvarRows As Integer
        Dim mvarDimension As Integer
        Dim mvarOrdinal As Integer
        Dim mvarPosition As Integer
        Dim mvarSize As Integer
        Dim mvarColumn As Integer
        Dim mvarRow As Integer
        Dim mvarCell As Integer
        Dim objMeasure As PivotMeasure
        Dim objRowAxe As Axis
        Dim objAxe As PivotAxis
        Dim objSAxis As StaticAxis
        Dim objHier As PivotHierarchy
        Dim objSHier As StaticHierarchy
        Dim objLevel As PivotLevel
        Dim objSLevel As StaticLevel

        Try
            ' Balanced by EndUpdate in Finally, so the grid resumes drawing on every exit path,
            ' including Exit Try and swallowed exceptions.
            Me.Grid.BeginUpdate()

            If mvarCellSet.Axes.Count > 0 Then RowAxe = mvarCellSet.Axes(0)
            If mvarCellSet.Axes.Count > 1 Then ColAxe = mvarCellSet.Axes(1)
            ' A missing axis still counts as one data column (CSFixedColumns = 1) so the
            ' single-axis layout has room for its values. A present axis with zero positions
            ' leaves FixedColumns at 0, so no header rows are reserved.
            If RowAxe Is Nothing Then
                FixedColumns = 0
                CSFixedColumns = 1
            Else
                CSFixedColumns = RowAxe.Positions.Count
                If CSFixedColumns > 0 Then
                    FixedColumns = RowAxe.[Set].Hierarchies.Count
                End If
            End If
            ' Axis 1 is mirrored: its positions give the data rows, and its hierarchy count
            ' (FixedRows) gives the number of header columns on the left.
            If ColAxe Is Nothing Then
                FixedRows = 0
                CSFixedRows = 1
            Else
                CSFixedRows = ColAxe.Positions.Count
                If CSFixedRows > 0 Then
                    FixedRows = ColAxe.[Set].Hierarchies.Count
                End If
            End If
            ' Example with axis 0 having 3 positions over 2 hierarchies and axis 1 having 4
            ' positions over 1 hierarchy: columns = 3 + 1 = 4 and rows = 4 + 2 = 6. The top two
            ' rows hold axis 0 headers and column 0 holds axis 1 headers.
            mvarColumns = CSFixedColumns + FixedRows
            mvarRows = CSFixedRows + FixedColumns
            ' Exit Try skips everything below but still runs Finally; the function result is still
            ' unassigned, so Nothing is returned.
            If RowAxe Is Nothing Then Exit Try
            GetSmartTableFromCellset = New SmartTable
            For mvarOrdinal = 1 To mvarColumns
                GetSmartTableFromCellset.Columns.Add(New SmartColumn)
            Next
            For mvarOrdinal = 1 To mvarRows
                ' Each row is a fixed-width object array sized to the full column count, and every
                ' later write indexes into these arrays as row then column.
                GetSmartTableFromCellset.Rows.Add(New Object(mvarColumns - 1) {})
            Next
            With GetSmartTableFromCellset
                ' Fills the top-left corner (header rows × header columns) with placeholders built
                ' from Nothing, so those cells are not left empty. In the example this covers rows
                ' 0–1 at column 0.
                If FixedColumns > 0 AndAlso FixedRows > 0 Then
                    For mvarDimension = 0 To FixedColumns - 1
                        For mvarSize = 0 To FixedRows - 1
                            .Rows.Item(mvarDimension)(mvarSize) = GetStaticMemberFromObject(Nothing, "CSM")
                        Next
                    Next
                End If
                ' Axis 0 headers start right after the left header columns. Each position takes
                ' one column, and each member of that position goes one row lower (member 0 in row
                ' 0, member 1 in row 1).
                mvarPosition = FixedRows 'X
                For Each csPosition As Position In RowAxe.Positions
                    mvarSize = 0 'Y
                    For Each csMember As Member In csPosition.Members
                        .Rows.Item(mvarSize)(mvarPosition) = GetStaticMemberFromObject(csMember, "CSM")
                        mvarSize += 1
                        objMeasure = Nothing
                        ' Statics is looked up only when non-empty, keyed by the member's
                        ' LevelKey.
                        If .Statics.Count > 0 Then objMeasure = .Statics(LevelKey(csMember))
                        ' A measure entry is added only for members whose unique name is one of
                        ' the two MeasuresLevel forms. When a lookup result exists, only the
                        ' "[Measures].[MeasuresLevel]" form is added. Every other member just
                        ' keeps its header cell.
                        If objMeasure Is Nothing Then
                            If Not csMember.UniqueName = "[MeasuresLevel]" Then
                                If csMember.UniqueName <> "[Measures].[MeasuresLevel]" Then
                                    Continue For
                                End If
                            End If
                        ElseIf csMember.UniqueName <> "[Measures].[MeasuresLevel]" Then
                            Continue For
                        End If
                        objMeasure = New PivotMeasure
                        objMeasure.CP = LevelKey(csMember)
                        objMeasure.Key = csMember.Name
                        .Statics.Add(objMeasure)
                    Next
                    mvarPosition += 1
                Next
                If Not ColAxe Is Nothing Then
                    With GetSmartTableFromCellset
                        If FixedRows > 0 AndAlso FixedColumns > 0 Then
                            For mvarSize = 0 To ColAxe.[Set].Hierarchies.Count - 1
                                ' The last header row, just above the data, gets one caption per
                                ' axis 1 hierarchy in the left header columns. In the example that
                                ' is row 1, column 0.
                                .Rows.Item(FixedColumns - 1)(mvarSize) = GetStaticMemberFromObject(ColAxe.[Set].Hierarchies(mvarSize), "CSM")
                            Next
                        End If
                        ' Axis 1 headers start below the header rows. Each position takes one row,
                        ' and its members run left to right from column 0. These use the "RSM" tag
                        ' instead of "CSM".
                        mvarDimension = FixedColumns
                        For Each csPosition As Position In ColAxe.Positions
                            mvarPosition = 0
                            For Each csMember As Member In csPosition.Members
                                .Rows.Item(mvarDimension)(mvarPosition) = GetStaticMemberFromObject(csMember, "RSM")
                                mvarPosition += 1
                                objMeasure = Nothing
                                If .Statics.Count > 0 Then objMeasure = .Statics(LevelKey(csMember))
                                If objMeasure Is Nothing Then
                                    If Not csMember.UniqueName = "[MeasuresLevel]" Then
                                        If csMember.UniqueName <> "[Measures].[MeasuresLevel]" Then
                                            Continue For
                                        End If
                                    End If
                                ElseIf csMember.UniqueName <> "[Measures].[MeasuresLevel]" Then
                                    Continue For
                                End If
                                objMeasure = New PivotMeasure
                                objMeasure.CP = LevelKey(csMember)
                                objMeasure.Key = csMember.Name
                                .Statics.Add(objMeasure)
                            Next
                            mvarDimension += 1
                        Next
                    End With
                End If
            End With
            With GetSmartTableFromCellset
                ' The filter axis is read only when neither visible axis produced a measure entry.
                If .Statics.Count = 0 Then
                    objRowAxe = mvarCellSet.FilterAxis
                    If Not objRowAxe Is Nothing Then
                        For Each csPosition As Position In objRowAxe.Positions
                            For Each csMember As Member In csPosition.Members
                                ' A filter member counts as a measure if it has a MeasuresLevel
                                ' unique name or if its LevelKey starts with "[Measures]". Any
                                ' other member is skipped.
                                Select Case csMember.UniqueName
                                    Case "[MeasuresLevel]", "[Measures].[MeasuresLevel]"
                                    Case Else
                                        If Not LevelKey(csMember).StartsWith("[Measures]") Then
                                            Continue For
                                        End If
                                End Select
                                objMeasure = New PivotMeasure
                                objMeasure.CP = LevelKey(csMember)
                                objMeasure.Key = csMember.Name
                                .Statics.Add(objMeasure)
                            Next
                        Next
                    End If
                End If
                ' Values land in the block below the header rows and right of the header columns.
                ' The outer loop steps down the axis 1 positions and the inner loop steps across
                ' the axis 0 positions.
                Select Case mvarCellSet.Axes.Count
                    Case 0
                        .Rows.Item(0)(0) = GetStaticMemberFromObject(mvarCellSet(0), "CSM")
                    Case 1
                        With GetSmartTableFromCellset
                            ' With one axis, CSFixedRows is 1, so exactly one value row is written
                            ' at row FixedColumns, indexed by position along axis 0.
                            mvarColumn = FixedColumns
                            For mvarRow = 0 To CSFixedRows - 1
                                mvarPosition = FixedRows
                                For mvarCell = 0 To CSFixedColumns - 1
                                    .Rows.Item(mvarColumn)(mvarPosition) = GetStaticMemberFromObject(mvarCellSet(mvarCell), "CSM")
                                    mvarPosition += 1
                                Next
                                mvarColumn += 1
                            Next
                        End With
                    Case 2
                        If GetSmartTableFromCellset.Statics.Count > 1 Then
                            With GetSmartTableFromCellset
                                mvarColumn = FixedColumns
                                For mvarRow = 0 To CSFixedRows - 1
                                    mvarPosition = FixedRows
                                    For mvarCell = 0 To CSFixedColumns - 1
                                        ' Cells(mvarCell, mvarRow) takes the axis 0 position first
                                        ' and the axis 1 position second. In the example, cell (2,
                                        ' 3) lands at row 2 + 3 = 5, column 1 + 2 = 3.
                                        .Rows.Item(mvarColumn)(mvarPosition) = GetStaticMemberFromObject(mvarCellSet.Cells(mvarCell, mvarRow), "CSM")
                                        mvarPosition += 1
                                    Next
                                    mvarColumn += 1
                                Next
                            End With
                        Else
                            With GetSmartTableFromCellset
                                mvarColumn = FixedColumns
                                For mvarRow = 0 To CSFixedRows - 1
                                    mvarPosition = FixedRows
                                    For mvarCell = 0 To CSFixedColumns - 1
                                        .Rows.Item(mvarColumn)(mvarPosition) = GetStaticMemberFromObject(mvarCellSet.Cells(mvarCell, mvarRow), "CSM")
                                        mvarPosition += 1
                                    Next
                                    mvarColumn += 1
                                Next
                            End With
                        End If
                End Select

                If MyIncludeMeta Then
                    If Me.Styles.Count > 0 Then
                        ' Styles and properties are cloned rather than shared, so changes to the
                        ' returned table do not reach this pivot's collections.
                        For Each objStyle As PivotStyle In (Me.Styles)
                            .Styles.Add(objStyle.Clone)
                        Next
                    End If

                    If Me.Properties.Count > 0 Then
                        For Each objProperty As PivotProperty In (Me.Properties)
                            .Properties.Add(objProperty.Clone)
                        Next
                    End If

                    ' Without metadata or metadata axes, the table is returned with values, styles
                    ' and properties, but without display flags or axis descriptors.
                    If Me.Metadata Is Nothing Then Exit Try
                    If Me.Metadata.Axes.Count <= 0 Then Exit Try
                    ' Metadata measures, when present, replace every measure entry collected from
                    ' the cellset.
                    If Me.Metadata.Measures.Count > 0 Then
                        GetSmartTableFromCellset.Statics.Clear()
                        For Each objMeasure In Me.Metadata.Measures
                            GetSmartTableFromCellset.Statics.Add(objMeasure.Clone)
                        Next
                    End If
                    GetSmartTableFromCellset.AutoResizeColumns = Me.Metadata.AutoResizeColumns
                    GetSmartTableFromCellset.AutoRefresh = Me.Metadata.AutoRefresh
                    GetSmartTableFromCellset.ShowDimensionCaption = Me.Metadata.ShowDimensionCaption
                    GetSmartTableFromCellset.ShowCellLabels = Me.Metadata.ShowCellLabels
                    GetSmartTableFromCellset.ShowRowHeaders = Me.Metadata.ShowRowHeaders
                    GetSmartTableFromCellset.ShowColumnHeaders = Me.Metadata.ShowColumnHeaders
                    GetSmartTableFromCellset.ShowTotals = Me.Metadata.ShowTotals
                    ' Rebuilds the metadata axis layout as static descriptors: caption, dimension
                    ' and unique name for each hierarchy, plus its levels.
                    For Each objAxe In Me.Metadata.Axes
                        objSAxis = New StaticAxis
                        For Each objHier In objAxe.Hierarchies
                            objSHier = New StaticHierarchy
                            objSHier.CP = objHier.Hierarchy.Caption
                            objSHier.DN = objHier.Hierarchy.Dimension.UniqueName
                            objSHier.UN = objHier.UniqueName
                            If CBool(objHier.Levels.Count > 0) Then
                                For Each objLevel In objHier.Levels
                                    ' Levels at depth 0 are not copied, so only deeper levels
                                    ' appear under each static hierarchy.
                                    If objLevel.Depth > 0 Then
                                        objSLevel = New StaticLevel
                                        With objLevel.Level
                                            objSLevel.CP = .Caption
                                            objSLevel.UN = .UniqueName
                                            objSLevel.LD = .LevelDepth
                                        End With
                                        objSHier.Levels.Add(objSLevel)
                                    End If
                                Next
                            End If
                            objSAxis.Hierarchies.Add(objSHier)
                        Next
                        GetSmartTableFromCellset.Axes.Add(objSAxis)
                    Next
                End If
            End With
        Catch ex As Exception
        Finally
            Me.Grid.EndUpdate()
        End Try
    End Function
End Class
