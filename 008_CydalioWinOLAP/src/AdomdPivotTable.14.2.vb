' Renders an ADOMD cell set into the pivot grid in its simple layout. It clears old results, lays
' out column axis 0 and row axis 1 through DisplayColumnAxisSimple and DisplayRowAxisSimple, then
' labels the corner header cells above the row headers with hierarchy captions and icons. Each
' corner label comes from the object that sits in the first data row of that fixed column, which
' is either an ADOMD Member or a PivotMember. Afterwards the shared formatting steps run in a
' fixed order, ending with the chart refresh and the results-displayed notification.
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid
Imports System.Drawing

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Clears the grid first, so a null cell set or one without axes leaves it empty and skips all
    ''' later formatting and the results-displayed notification.
    ''' </summary>
    Protected NotOverridable Overrides Sub DisplayResultsSimple(Optional ByVal IsInternalQuery As Boolean = False)
        ' Any exception raised during display is caught and dropped, so a failure part way through
        ' leaves the grid partly filled and the caller is not told.
        Try
            Me.ClearResults()
            If mvarCellSet Is Nothing Then Exit Sub
            If mvarCellSet.Axes.Count <= 0 Then Exit Sub

            Dim FixedRowHeaderStyle, FixedColumnHeaderStyle As CellStyle
            Dim fc, fr As Integer
            Dim IsAllMembers As Boolean

            ' Both header styles are created once per grid and then reused by name on later calls,
            ' so the properties set here only take effect the first time.
            If Me.Styles("FixedRowHeaderStyle") Is Nothing Then
                FixedRowHeaderStyle = Me.Styles.Add("FixedRowHeaderStyle")
                FixedRowHeaderStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
                FixedRowHeaderStyle.BackColor = SystemColors.Control
                FixedRowHeaderStyle.ForeColor = SystemColors.ControlText
                FixedRowHeaderStyle.TextAlign = TextAlignEnum.CenterCenter
                FixedRowHeaderStyle.WordWrap = True
                FixedRowHeaderStyle.Border.Color = SystemColors.ControlDark
                FixedRowHeaderStyle.Border.Direction = BorderDirEnum.Both
                FixedRowHeaderStyle.Border.Style = BorderStyleEnum.Flat
                FixedRowHeaderStyle.Border.Width = 1
            Else
                FixedRowHeaderStyle = Me.Styles("FixedRowHeaderStyle")
            End If

            If Me.Styles("FixedColumnHeaderStyle") Is Nothing Then
                FixedColumnHeaderStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                FixedColumnHeaderStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
                FixedColumnHeaderStyle.BackColor = SystemColors.Control
                FixedColumnHeaderStyle.ForeColor = SystemColors.ControlText
                FixedColumnHeaderStyle.TextAlign = TextAlignEnum.LeftCenter
                FixedColumnHeaderStyle.WordWrap = True
                FixedColumnHeaderStyle.Border.Color = SystemColors.ControlDark
                FixedColumnHeaderStyle.Border.Direction = BorderDirEnum.Both
                FixedColumnHeaderStyle.Border.Style = BorderStyleEnum.Flat
                FixedColumnHeaderStyle.Border.Width = 1
            Else
                FixedColumnHeaderStyle = Me.Styles("FixedColumnHeaderStyle")
            End If

            ' The fixed row and column counts are read before the axes are drawn and are passed to
            ' the axis routines. Row fr is the first non-header row, and the corner labels are
            ' built from the member objects found there.
            fr = Me.FixedRowCount
            fc = Me.FixedColCount
            ' IsAllMembers becomes true when the pivot's extra members include a values-count or
            ' an All member. It is only looked up when that list is non-empty, and it is passed to
            ' both axis routines.
            IsAllMembers = False
            If Me.PivotGrid.PivotMembers.Count > 0 Then
                IsAllMembers = Me.PivotGrid.PivotMembers.HasItemWithType(PivotWithMemberType.ValuesCount)
                If Not IsAllMembers Then
                    IsAllMembers = Me.PivotGrid.PivotMembers.HasItemWithType(PivotWithMemberType.All)
                End If
            End If

            'Display Axis
            If mvarCellSet.Axes.Count > 0 Then
                DisplayColumnAxisSimple(mvarCellSet.Axes(0), fc, IsAllMembers)
            End If

            ' A cell set with only one axis gets column headers but no row headers or corner
            ' labels.
            If mvarCellSet.Axes.Count > 1 Then
                DisplayRowAxisSimple(mvarCellSet.Axes(1), fr, IsAllMembers)

                ' The corner block is labelled only when there is at least one fixed column and
                ' one fixed row.
                If fc > 0 AndAlso fr > 0 AndAlso Me.Rows IsNot Nothing AndAlso fr >= 1 AndAlso Me.Cols IsNot Nothing Then
                    Dim rowHierarchy As Cydalio.Connectors.Olap.Hierarchy
                    Dim member As Microsoft.AnalysisServices.AdomdClient.Member
                    Dim rowNames As String
                    Dim levelHierarchy As Cydalio.Connectors.Olap.Hierarchy
                    Dim m As PivotMember
                    Dim levelCaption As String
                    Dim rowCube As Cydalio.Connectors.Olap.Cube

                    For c As Integer = 0 To fc - 1
                        ' GetType() Is compares the exact runtime type, so the cell data must be a
                        ' Member itself, not a derived type, to take this branch.
                        If Me.GetData(fr, c) IsNot Nothing AndAlso Me.GetData(fr, c).GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            rowNames = ""
                            member = CType(Me.GetData(fr, c), Microsoft.AnalysisServices.AdomdClient.Member)
                            rowCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
                            ' The hierarchy is resolved from the member against the current cube.
                            ' When none is found, the caption stays empty and no icon is set.
                            rowHierarchy = AdomdHelper.GetParentHeirarchy(rowCube, member)
                            If rowHierarchy IsNot Nothing Then
                                rowNames = rowHierarchy.Caption
                                ' The hierarchy object is stored as user data on the header cell
                                ' in the row just above the first data row, next to its caption.
                                Me.SetUserData(fr - 1, c, rowHierarchy)
                            End If
                            Me.SetCellStyle(fr - 1, c, FixedRowHeaderStyle)
                            Me.SetData(Me.FixedRowCount - 1, c, " " & rowNames & " ")
                            ' Select Case True takes the first true case, so a hierarchy flagged
                            ' as both measures and time gets the measures icon. The empty first
                            ' case sets no icon for a null hierarchy and keeps the later property
                            ' reads from running on it.
                            Select Case True
                                Case rowHierarchy Is Nothing
                                Case rowHierarchy.IsMeasures
                                    Me.SetCellImage(Me.FixedRowCount - 1, c, Me.ImageList.Images(54))
                                Case rowHierarchy.IsTime
                                    Me.SetCellImage(Me.FixedRowCount - 1, c, Me.ImageList.Images(44))
                                Case rowHierarchy.IsParentChild
                                    Me.SetCellImage(Me.FixedRowCount - 1, c, Me.ImageList.Images(53))
                                Case Else
                                    Me.SetCellImage(Me.FixedRowCount - 1, c, Me.ImageList.Images(55))
                            End Select
                        ElseIf Me.GetData(fr, c) IsNot Nothing AndAlso Me.GetData(fr, c).GetType() Is GetType(PivotMember) Then
                            levelCaption = ""
                            m = CType(Me.GetData(fr, c), PivotMember)
                            ' PivotMember cells take their hierarchy from the member's level
                            ' instead of looking it up in the cube.
                            levelHierarchy = CType(m.Level.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)
                            If levelHierarchy IsNot Nothing Then
                                levelCaption = levelHierarchy.Caption
                                Me.SetUserData(fr - 1, c, levelHierarchy)
                            End If
                            Me.SetCellStyle(fr - 1, c, FixedRowHeaderStyle)
                            Me.SetData(Me.FixedRowCount - 1, c, " " & levelCaption & " ")
                            Select Case True
                                Case levelHierarchy Is Nothing
                                Case levelHierarchy.IsMeasures
                                    Me.SetCellImage(Me.FixedRowCount - 1, c, Me.ImageList.Images(54))
                                Case levelHierarchy.IsTime
                                    Me.SetCellImage(Me.FixedRowCount - 1, c, Me.ImageList.Images(44))
                                Case levelHierarchy.IsParentChild
                                    Me.SetCellImage(Me.FixedRowCount - 1, c, Me.ImageList.Images(53))
                                Case Else
                                    Me.SetCellImage(Me.FixedRowCount - 1, c, Me.ImageList.Images(55))
                            End Select
                        End If
                    Next

                    ' With more than one fixed row, the rows above the caption row in the fixed
                    ' columns only receive the row-header style and no data. For example, fr = 3
                    ' and fc = 2 style cells (0,0), (0,1), (1,0) and (1,1), while row 2 holds the
                    ' captions.
                    If fr > 1 Then
                        For r As Integer = 0 To fr - 2
                            For c As Integer = 0 To fc - 1
                                Me.SetCellStyle(r, c, FixedRowHeaderStyle)
                            Next
                        Next
                    End If
                End If
            End If

            ' These formatting steps run only after all cell data and header styles are in place.
            ' The chart update and the results-displayed notification come last.
            Me.ApplyTotalsStyle()
            Me.ApplyMergeSettings()
            Me.ApplyColumnFormats()
            Me.AutoSizeHeaders()
            Me.ApplyConditionalFormats()
            Me.UpdateChart()
            Me.OnResultsDisplayed()

        Catch ex As Exception
        End Try
    End Sub

End Class
