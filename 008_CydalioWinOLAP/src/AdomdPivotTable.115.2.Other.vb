' Handles a left mouse press on the pivot grid, turning the clicked header into either a drill
' operation or a MemberClicked notification. It acts only when queries run by crossjoin. The
' cell's user data is resolved to a Member, either directly or through a PivotMember's Tag, and
' the member is looked up in the cube through AdomdHelper.GetMember before it is raised. Measures,
' leaf members and calculated with-members are reported as clicks and are never drilled. Other
' members drill only when the press lands on the 16-pixel image at the left or right centre of the
' cell; a press anywhere else on the cell selects the member.
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    Protected Overrides Sub OnMeMouseDown(ByVal MySender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim varMember As Member
        Dim MyColumn As Integer
        Dim rc As Rectangle
        Dim drillType As PivotTableDrillTypeEnum
        Dim IsDrilling As Boolean
        Dim axisType As Cydalio.Olap.Data.PivotAxisIndex
        Dim pvtLevel As Cydalio.Olap.Data.PivotLevel
        Dim MyRow As Integer
        Dim MyMember As Object
        Dim IsTabular As Boolean
        Dim MyPivotMember As Cydalio.Olap.Data.PivotMember
        Dim measureMember As Cydalio.Connectors.Olap.Member
        Dim childMember As Cydalio.Connectors.Olap.Member
        Dim withMember As Cydalio.Connectors.Olap.Member
        Dim cellRect As Rectangle
        Dim MyCellStyle As CellStyle
        Dim expMember As Cydalio.Connectors.Olap.Member
        Dim selMember As Cydalio.Connectors.Olap.Member
        Dim MyOlapCube As Cydalio.Connectors.Olap.Cube

        ' Busy state is checked before the base handler runs, so a press during a running
        ' operation is ignored entirely, even by the base class.
        If Me.IsBusy Then
            Exit Sub
        End If

        MyBase.OnMeMouseDown(MySender, e)

        If e.Button <> MouseButtons.Left Then
            Exit Sub
        End If

        ' The base handler has already run for every button and mode; the drill and click handling
        ' below applies only in crossjoin query mode.
        If Me.QueryUsage <> QueryUsageMode.QueryByCrossjoin Then
            Exit Sub
        End If

        MyRow = Me.MouseRow
        MyColumn = Me.MouseCol

        rc = Rectangle.Empty
        drillType = PivotTableDrillTypeEnum.None
        MyMember = Nothing
        IsDrilling = False

        If MyRow < 0 Then
            Exit Sub
        End If

        If MyColumn < 0 Then
            Exit Sub
        End If

        ' A cell with no user data ends the handler.
        MyMember = Me.GetUserData(MyRow, MyColumn)
        If MyMember Is Nothing Then
            Exit Sub
        End If

        varMember = Nothing

        ' The type checks are exact, so only a bare Member or a PivotMember is accepted and
        ' subclasses of either fall to Case Else. A PivotMember whose Tag is not a Member leaves
        ' varMember as Nothing and ends the handler below.
        Select Case True
            Case MyMember.GetType Is GetType(Member)
                varMember = CType(MyMember, Member)
            Case MyMember.GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                MyPivotMember = CType(MyMember, Cydalio.Olap.Data.PivotMember)
                If MyPivotMember.Tag IsNot Nothing Then
                    If MyPivotMember.Tag.GetType Is GetType(Member) Then
                        varMember = CType(MyPivotMember.Tag, Member)
                    End If
                End If
            Case Else
                Exit Sub
        End Select

        If varMember Is Nothing Then
            Exit Sub
        End If

        ' Measure headers are never drilled; the clicked measure is re-read from the cube and
        ' raised as MemberClicked.
        If varMember.LevelName = "[Measures].[MeasuresLevel]" Then
            MyOlapCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
            measureMember = AdomdHelper.GetMember(MyOlapCube, varMember)
            If measureMember IsNot Nothing Then
                Me.OnPropertyChanged(Me, PivotTableEvents.MemberClicked, measureMember)
            End If
            Exit Sub
        End If

        ' A member with children stays drillable unless it is a calculated with-member. A leaf
        ' member goes straight to the Else branch and is reported as a click.
        If varMember.ChildCount > 0 Then
            IsTabular = False
            ' IsTabular stays False when no with-members exist, so the Find lookup runs only when
            ' a calculated member is defined.
            If Me.PivotData.PivotWithMembers.Count > 0 Then
                IsTabular = Me.PivotData.PivotWithMembers.Contains(PivotWithMemberType.CalculatedMember)
            End If

            If IsTabular Then
                If Me.PivotData.PivotWithMembers.Find(varMember.UniqueName) IsNot Nothing Then
                    MyOlapCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
                    withMember = AdomdHelper.GetMember(MyOlapCube, varMember)
                    If withMember IsNot Nothing Then
                        Me.OnPropertyChanged(Me, PivotTableEvents.MemberClicked, withMember)
                    End If
                    Exit Sub
                End If
            End If
        Else
            MyOlapCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
            childMember = AdomdHelper.GetMember(MyOlapCube, varMember)
            If childMember IsNot Nothing Then
                Me.OnPropertyChanged(Me, PivotTableEvents.MemberClicked, childMember)
            End If
            Exit Sub
        End If

        rc = Rectangle.Empty
        ' The member's axis decides whether its level is looked up among the column levels or the
        ' row levels. A member on neither axis, or whose level is not in the pivot, is neither
        ' drilled nor reported.
        axisType = GetTableAxisIndex(varMember)
        pvtLevel = Nothing

        Select Case axisType
            Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                pvtLevel = Me.PivotData.ColumnLevel(varMember.LevelName)
            Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                pvtLevel = Me.PivotData.RowLevel(varMember.LevelName)
            Case Else
                Exit Sub
        End Select

        If pvtLevel Is Nothing Then
            Exit Sub
        End If

        ' Only a cell showing an image can drill. Without one, rc stays empty and the press falls
        ' through to a plain member click below.
        If Me.GetCellImage(MyRow, MyColumn) IsNot Nothing Then
            drillType = PivotTableDrillTypeEnum.None

            ' A bare Member expands unless it is already drilled down, while a PivotMember can
            ' only collapse.
            Select Case True
                Case MyMember.GetType Is GetType(Member)
                    drillType = PivotTableDrillTypeEnum.Expand
                    If varMember.DrilledDown Then
                        drillType = PivotTableDrillTypeEnum.Collapse
                    End If
                Case MyMember.GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                    drillType = PivotTableDrillTypeEnum.Collapse
                Case Else
                    Exit Sub
            End Select

            If drillType = PivotTableDrillTypeEnum.None Then
                MyOlapCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
                expMember = AdomdHelper.GetMember(MyOlapCube, varMember)
                If expMember IsNot Nothing Then
                    Me.OnPropertyChanged(Me, PivotTableEvents.MemberClicked, expMember)
                End If
                Exit Sub
            End If

            cellRect = Me.GetCellRect(MyRow, MyColumn)
            MyCellStyle = Me.GetCellStyle(MyRow, MyColumn)

            If cellRect.IsEmpty Then
                Exit Sub
            End If

            If MyCellStyle Is Nothing Then
                Exit Sub
            End If

            ' The hit box is a 16x16 square centred vertically on the cell. For example, Top 100
            ' and Height 20 give Y = 10 + 100 - 8 = 102, so the box covers 102 to 118 around the
            ' centre line at 110.
            rc.Width = 16
            rc.Height = 16

            Select Case MyCellStyle.ImageAlign
                Case ImageAlignEnum.LeftCenter
                    rc.Y = CInt(cellRect.Height / 2) + cellRect.Top - 8
                    rc.X = cellRect.Left
                Case ImageAlignEnum.RightCenter
                    rc.Y = CInt(cellRect.Height / 2) + cellRect.Top - 8
                    rc.X = cellRect.Right - 16
            End Select
        End If

        ' A press inside the image box drills; a press elsewhere on the same header cell selects
        ' the member instead.
        If rc.IsEmpty Then
            IsDrilling = False
        ElseIf rc.Contains(e.X, e.Y) Then
            IsDrilling = True
        Else
            IsDrilling = False
        End If

        If IsDrilling Then
            Select Case drillType
                Case PivotTableDrillTypeEnum.Collapse
                    ' CollapseMember runs only when the cell holds a PivotMember. A bare
                    ' drilled-down Member reaching this branch leaves the grid unchanged.
                    If MyMember IsNot Nothing Then
                        If MyMember.GetType Is GetType(Cydalio.Olap.Data.PivotMember) Then
                            Me.ExecuteOperation(PivotTableOperations.CollapseMember, MyMember)
                        End If
                    End If
                Case PivotTableDrillTypeEnum.Expand
                    ' Expansion hands the cell's user data object itself, not the cube member, to
                    ' ExecuteOperation.
                    Me.ExecuteOperation(PivotTableOperations.ExpandMember, MyMember)
            End Select
        Else
            MyOlapCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
            selMember = AdomdHelper.GetMember(MyOlapCube, varMember)
            If selMember IsNot Nothing Then
                Me.OnPropertyChanged(Me, PivotTableEvents.MemberClicked, selMember)
            End If
        End If
    End Sub

End Class
