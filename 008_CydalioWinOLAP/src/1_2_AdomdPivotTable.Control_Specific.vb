Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Events Implementation"
    Protected Overrides Sub OnKeyDown(e As System.Windows.Forms.KeyEventArgs)
        Dim dummy As Object
        Dim row As Connectors.Olap.Hierarchy
        Dim cube As Connectors.Olap.Cube
        Dim isControl As Boolean

        MyBase.OnKeyDown(e)

        ' mvarKeyControl records whether Ctrl is held down; OnKeyUp sets it back to False on every
        ' key release.
        mvarKeyControl = e.Control
        isControl = e.Control

        If isControl Then
            Select Case e.KeyCode
                Case Keys.C

                Case Keys.F
                    ' Ctrl+F opens the hierarchy filter only in Profile query mode; in every other
                    ' mode the key is ignored.
                    If Me.QueryMode <> Solutions.QueryUsageMode.Profile Then Exit Sub

                    dummy = Me.GetCellObject(Me.Row, Me.Col)

                    If Not dummy Is Nothing Then
                        row = Nothing

                        ' Types are compared exactly with GetType() Is, so a subclass of any of
                        ' these types matches no case. Each case maps the cell object to its
                        ' owning hierarchy.
                        Select Case True
                            Case dummy.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                                cube = Me.Cube
                                row = AdomdHelper.GetParentHeirarchy(cube, CType(dummy, Microsoft.AnalysisServices.AdomdClient.Member))
                            Case dummy.GetType() Is GetType(Cydalio.Olap.Data.PivotMember)
                                row = CType(dummy, Cydalio.Olap.Data.PivotMember).Hierarchy
                            Case dummy.GetType() Is GetType(Connectors.Olap.Hierarchy)
                                row = CType(dummy, Connectors.Olap.Hierarchy)
                            Case dummy.GetType() Is GetType(Connectors.Olap.Level)
                                row = CType(dummy, Connectors.Olap.Level).Hierarchy
                            Case dummy.GetType() Is GetType(Connectors.Olap.Member)
                                row = CType(dummy, Connectors.Olap.Member).Hierarchy
                            Case dummy.GetType() Is GetType(Connectors.Olap.Measure)
                                row = CType(dummy, Connectors.Olap.Measure).Hierarchy
                        End Select

                        ShowHierarchyFilter(row)
                    End If

                Case Keys.P

                Case Keys.Y
                    If Me.CanRedo Then Me.Redo()

                Case Keys.Z
                    If Me.CanUndo Then Me.Undo()

            End Select
        End If

    End Sub

    Protected Overrides Sub OnKeyUp(e As System.Windows.Forms.KeyEventArgs)
        Dim cell As Object
        Dim member As Microsoft.AnalysisServices.AdomdClient.Member
        Dim parent As Connectors.Olap.Member
        Dim parents As Connectors.Olap.Members
        Dim sequence As Object
        Dim sibling As Connectors.Olap.Member
        Dim cube As Connectors.Olap.Cube
        Dim isControl As Boolean

        MyBase.OnKeyUp(e)

        mvarKeyControl = False

        ' Only releasing the Ctrl key itself reports the multi-selection; releasing other keys
        ' does not.
        isControl = (Keys.ControlKey = e.KeyCode)

        If isControl Then
            If Me.SelectedItems.Count > 1 Then
                ' The first selected item sets the reference level. It is visited again in the
                ' loop below, so two selected members on one level give parents.Count = 2.
                cell = Me.SelectedItems(0)

                If cell.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                    member = CType(cell, Microsoft.AnalysisServices.AdomdClient.Member)

                    cube = Me.Cube
                    parent = AdomdHelper.GetMember(cube, member)

                    parents = New Connectors.Olap.Members

                    If Not Me.SelectedItems Is Nothing AndAlso Me.SelectedItems.Count > 1 Then

                        For Each sequence In Me.SelectedItems
                            Select Case True
                                Case sequence.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                                    cube = Me.Cube
                                    sibling = AdomdHelper.GetMember(cube, CType(sequence, Microsoft.AnalysisServices.AdomdClient.Member))

                                    ' Selected members on any other level than the first item's
                                    ' are left out.
                                    If Not sibling Is Nothing AndAlso sibling.Level Is parent.Level Then
                                        parents.Add(sibling)
                                    End If
                                Case sequence.GetType() Is GetType(Cydalio.Olap.Data.PivotMember)

                            End Select
                        Next

                        ' A single member on the level is not reported; at least two are needed.
                        If parents.Count > 1 Then
                            OnPropertyChanged(Me, PivotTableEvents.MemberDeleted, parents)
                        End If
                    End If
                End If
            End If
        End If

        ' The collected selection is discarded after every key release, whether or not it was
        ' reported.
        Me.SelectedItems.Clear()

    End Sub
#End Region


    ''' <summary>
    ''' Pivot Table common selection range. constructed from cell style of pivot control
    ''' </summary>
    Public Overrides ReadOnly Property Selection() As C1.Win.C1FlexGrid.CellRange
        Get
            Dim dataCount, otherCount As Integer
            Dim ups, temp As C1.Win.C1FlexGrid.CellRange
            Dim r2, c2 As Integer
            Dim cs As C1.Win.C1FlexGrid.CellStyle
            Dim cellStyleName As String
            Dim empty As C1.Win.C1FlexGrid.CellRange
            Dim test As Boolean

            ups = MyBase.Selection
            otherCount = 0
            dataCount = 0

            ' A single-cell or invalid selection is not counted and is returned unchanged.
            If ups.IsValid AndAlso Not ups.IsSingleCell Then
                For r2 = ups.r1 To ups.r2
                    For c2 = ups.c1 To ups.c2

                        cs = CType(GetCellStyle(r2, c2), C1.Win.C1FlexGrid.CellStyle)

                        ' Cells with no style count as neither data nor other.
                        If Not cs Is Nothing Then
                            ' For example, two "Data" cells plus one cell with any other UserData
                            ' give dataCount 2 and otherCount 1, so the selection is replaced.
                            test = Object.Equals(cs.UserData, "SegmentStyle") OrElse Object.Equals(cs.UserData, "Exception") OrElse Object.Equals(cs.UserData, "Data") OrElse Object.Equals(cs.UserData, "[Measures]")

                            If test Then
                                dataCount += 1
                            Else
                                cellStyleName = DirectCast(cs.UserData, String)

                                test = (cellStyleName = "DataStyle" OrElse cellStyleName = "DataStyleParentRow" OrElse cellStyleName = "DataStyleParentColumn" OrElse cellStyleName = "DataSumStyle")

                                If test Then
                                    dataCount += 1
                                Else
                                    otherCount += 1
                                End If
                            End If
                        End If

                    Next
                Next
            End If

            'a selection mixing data cells with other cells is not allowed
            If dataCount > 0 AndAlso otherCount > 0 Then
                ' empty is never assigned, so the default CellRange value is returned.
                temp = empty
            Else
                temp = ups
            End If

            Return temp

        End Get
    End Property

End Class 'eof AdomdPivotTable
