' Handles a left mouse-down on the pivot grid and turns it into one of three outcomes: a
' drill-down, a drill-up, or a MemberSelected event carrying the matching cube member. The handler
' reads the object stored in the clicked cell and resolves it to an ADOMD member, either directly
' or through a PivotMember's Tag. It then finds that member's level on the row or column axis. If
' the cell shows an image, it works out where the 16x16 plus/minus box sits from the cell's image
' alignment; a click inside the box drills through UsePanel, and any other click selects the
' member. GetDrawFormat separately maps a cell style's text alignment onto a new StringFormat for
' drawing text.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Triggers"

    ''' <summary>
    ''' Mouse-down entry point for the grid; every early exit below simply ignores the click.
    ''' </summary>
    Private Sub OnMeMouseDown2(ByVal MySender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If IsBusy Then Exit Sub

        ' The shared mouse-down handling runs for every button before the left-button and Normal
        ' usage-mode filters, so only the drill and selection logic below is limited to left
        ' clicks.
        OnMeMouseDown(MySender, e)

        If e.Button <> MouseButtons.Left Then Exit Sub
        If QueryUsageMode <> QueryUsageMode.Normal Then Exit Sub

        ' MouseRow and MouseCol are negative when the pointer is off the cells, such as past the
        ' last row, which the checks below reject.
        Dim mRow As Integer = MouseRow
        Dim mCol As Integer = MouseCol
        Dim mImageRectangle As Rectangle = Rectangle.Empty 'rectangle of the drill-down box
        Dim mDrillType As PivotTableDrillTypeEnum = PivotTableDrillTypeEnum.None
        Dim mObject As Object = Nothing
        Dim mCanClick As Boolean = False 'if the click hit the drill-down box

        If mRow < 0 Then Exit Sub
        If mCol < 0 Then Exit Sub

        mObject = GetData(mRow, mCol)

        'Check if the object is empty
        If mObject Is Nothing Then Exit Sub

        'enable user to drill-up of drill-down by clicking the plus/minus box found in cell
        Dim mMember As Microsoft.AnalysisServices.AdomdClient.Member = Nothing
        Dim mCubeMember As Cydalio.Connectors.Olap.Member
        Dim mPivotMember As PivotMember
        Dim mCube As Cube
        Dim mHasWithMembers As Boolean = False

        ' With calculated with-members defined, a member that has children and is itself listed in
        ' WithMembers takes no action. A leaf member is selected at once, without any box test.
        ' Other members with children fall through to the normal path.
        If Definition.WithMembers.Count > 0 Then
            mHasWithMembers = Definition.WithMembers.Contains(PivotWithMemberType.Calculated)
        End If

        If mHasWithMembers Then
            If mObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                mMember = CType(mObject, Microsoft.AnalysisServices.AdomdClient.Member)

                If mMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then Exit Sub

                If mMember.ChildCount > 0 Then
                    If Definition.WithMembers.Find(mMember.UniqueName) IsNot Nothing Then Exit Sub
                Else
                    If e.Button <> MouseButtons.Left Then Exit Sub
                    If mMember Is Nothing Then Exit Sub

                    mCube = CType(BaseCube(), Cube)
                    mCubeMember = AdomdHelper.GetMember(mCube, mMember)
                    If mCubeMember Is Nothing Then Exit Sub

                    OnPropertyChanged(Me, PivotTableEvents.MemberSelected, mCubeMember)
                    Exit Sub
                End If
            End If
        End If

        ' Cleared so the type switch below sets the member afresh whether or not the with-member
        ' branch ran.
        mMember = Nothing

        ' Select Case True runs the first Case whose test is True. GetType() Is GetType(...)
        ' matches only that exact type, so a subclass of either type ends up in Case Else.
        Select Case True
            Case mObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                mMember = CType(mObject, Microsoft.AnalysisServices.AdomdClient.Member)

                ' A member with children goes on to the box test. A leaf member cannot drill, so a
                ' left click on it just raises MemberSelected with the cube member that
                ' AdomdHelper finds, and nothing happens if none is found.
                If mMember.ChildCount > 0 Then
                    If mMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then Exit Sub
                Else
                    If e.Button <> MouseButtons.Left Then Exit Sub

                    mCube = CType(BaseCube(), Cube)
                    mCubeMember = AdomdHelper.GetMember(mCube, mMember)
                    If mCubeMember Is Nothing Then Exit Sub

                    OnPropertyChanged(Me, PivotTableEvents.MemberSelected, mCubeMember)
                    Exit Sub
                End If

            Case mObject.GetType() Is GetType(PivotMember)
                mPivotMember = CType(mObject, PivotMember)

                ' A PivotMember counts only when its Tag holds an ADOMD member; otherwise mMember
                ' stays Nothing and the check below exits.
                If mPivotMember.Tag IsNot Nothing Then
                    If mPivotMember.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        mMember = CType(mPivotMember.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                    End If
                End If

            Case Else
                Exit Sub
        End Select

        If mMember Is Nothing Then Exit Sub
        If mMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then Exit Sub

        mImageRectangle = Rectangle.Empty

        ' Only members on the row or column axis can drill. The level is looked up by name on that
        ' axis, and a member whose level the definition does not list is ignored.
        Dim mAxisIndex As PivotAxisIndex = GetTableAxisIndex(mMember)
        Dim mLevel As PivotLevel = Nothing

        Select Case mAxisIndex
            Case PivotAxisIndex.Columns
                mLevel = CType(Definition.GetColumnLevel(mMember.LevelName), PivotLevel)
            Case PivotAxisIndex.Rows
                mLevel = CType(Definition.GetRowLevel(mMember.LevelName), PivotLevel)
            Case Else
                Exit Sub
        End Select

        If mLevel Is Nothing Then Exit Sub

        ' Without a cell image there is no box, so mImageRectangle stays empty and the click falls
        ' through to member selection at the end.
        If GetCellImage(mRow, mCol) IsNot Nothing Then
            mDrillType = PivotTableDrillTypeEnum.None

            Select Case True
                Case mObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                    mMember = CType(mObject, Microsoft.AnalysisServices.AdomdClient.Member)

                    If mMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then Exit Sub

                    ' A member not yet drilled down gets Down; one already drilled down gets Up,
                    ' so the same box toggles between them.
                    If mMember.ChildCount > 0 Then
                        mDrillType = PivotTableDrillTypeEnum.Down
                        If mMember.DrilledDown Then mDrillType = PivotTableDrillTypeEnum.Up
                    Else
                        If e.Button <> MouseButtons.Left Then Exit Sub

                        mCube = CType(BaseCube(), Cube)
                        mCubeMember = AdomdHelper.GetMember(mCube, mMember)
                        If mCubeMember Is Nothing Then Exit Sub

                        OnPropertyChanged(Me, PivotTableEvents.MemberSelected, mCubeMember)
                        Exit Sub
                    End If

                ' A PivotMember cell is always treated as drill-up.
                Case mObject.GetType() Is GetType(PivotMember)
                    mDrillType = PivotTableDrillTypeEnum.Up

                Case Else
                    Exit Sub
            End Select

            If mDrillType = PivotTableDrillTypeEnum.None Then
                If e.Button <> MouseButtons.Left Then Exit Sub
                If mMember Is Nothing Then Exit Sub

                mCube = CType(BaseCube(), Cube)
                mCubeMember = AdomdHelper.GetMember(mCube, mMember)
                If mCubeMember Is Nothing Then Exit Sub

                OnPropertyChanged(Me, PivotTableEvents.MemberSelected, mCubeMember)
                Exit Sub
            End If

            ' The box position depends on both the cell bounds and the style's ImageAlign, so it
            ' has to be rebuilt from them on each click.
            Dim mCellRectangle As Rectangle = GetCellRect(mRow, mCol) 'rectangle of the data cell
            Dim mCellStyle As CellStyle = GetCellStyle(mRow, mCol)

            ' With no usable rectangle or style the box cannot be placed, and the click is dropped
            ' rather than treated as a selection.
            If mCellRectangle.IsEmpty Then Exit Sub
            If mCellStyle Is Nothing Then Exit Sub

            ' The box is 16x16; with a centre alignment it is centred vertically in the cell. For
            ' example, Top 100 and Height 20 give Y = 10 + 100 - 8 = 102. CInt rounds halves to
            ' even, so Height 21 gives 10, not 11.
            mImageRectangle.Width = 16
            mImageRectangle.Height = 16

            ' The image alignment places the box in the cell. Scaled, stretched, tiled or hidden
            ' images leave no box, so the click counts as a member selection.
            Select Case mCellStyle.ImageAlign
                Case ImageAlignEnum.LeftCenter
                    mImageRectangle.Y = CInt(mCellRectangle.Height / 2) + mCellRectangle.Top - 8
                    mImageRectangle.X = mCellRectangle.Left
                Case ImageAlignEnum.LeftTop
                    mImageRectangle.Y = mCellRectangle.Top
                    mImageRectangle.X = mCellRectangle.Left
                Case ImageAlignEnum.LeftBottom
                    mImageRectangle.Y = mCellRectangle.Bottom - 16
                    mImageRectangle.X = mCellRectangle.Left
                Case ImageAlignEnum.CenterTop
                    mImageRectangle.Y = mCellRectangle.Top
                    ' Horizontal centring works like the vertical case: Left 50 and Width 40 give
                    ' X = 20 + 50 - 8 = 62, so the box spans 62 to 77 around the centre at 70.
                    mImageRectangle.X = CInt(mCellRectangle.Width / 2) + mCellRectangle.Left - 8
                Case ImageAlignEnum.CenterCenter
                    mImageRectangle.Y = CInt(mCellRectangle.Height / 2) + mCellRectangle.Top - 8
                    mImageRectangle.X = CInt(mCellRectangle.Width / 2) + mCellRectangle.Left - 8
                Case ImageAlignEnum.CenterBottom
                    mImageRectangle.Y = mCellRectangle.Bottom - 16
                    mImageRectangle.X = CInt(mCellRectangle.Width / 2) + mCellRectangle.Left - 8
                Case ImageAlignEnum.RightTop
                    mImageRectangle.Y = mCellRectangle.Top
                    ' Right-aligned boxes sit flush with the cell's right edge: Right 200 gives X
                    ' = 184.
                    mImageRectangle.X = mCellRectangle.Right - 16
                Case ImageAlignEnum.RightCenter
                    mImageRectangle.Y = CInt(mCellRectangle.Height / 2) + mCellRectangle.Top - 8
                    mImageRectangle.X = mCellRectangle.Right - 16
                Case ImageAlignEnum.RightBottom
                    mImageRectangle.Y = mCellRectangle.Bottom - 16
                    mImageRectangle.X = mCellRectangle.Right - 16
                Case Else
                    mImageRectangle = Rectangle.Empty
            End Select
        End If

        ' Rectangle.Contains excludes the right and bottom edges, so with X = 62 and Width 16, e.X
        ' = 78 misses the box while 77 hits it.
        If Not mImageRectangle.IsEmpty AndAlso mImageRectangle.Contains(e.X, e.Y) Then
            mCanClick = True
        Else
            mCanClick = False
        End If

        ' A hit in the box drills and then exits, so a drill click never also raises
        ' MemberSelected. UsePanel receives the original cell object, which is either the ADOMD
        ' member or the PivotMember, not the resolved member.
        If mCanClick AndAlso e.Button = MouseButtons.Left Then
            Select Case mDrillType
                Case PivotTableDrillTypeEnum.Down
                    UsePanel(PivotTableOperations.PivotMemberDrilldown, mObject)

                Case PivotTableDrillTypeEnum.Up
                    If mObject Is Nothing Then Exit Sub

                    If mObject.GetType() Is GetType(PivotMember) OrElse mObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        UsePanel(PivotTableOperations.PivotMemberDrillup, mObject)
                    End If
            End Select

            Exit Sub
        End If

        ' Any left click that misses the box, or any click in a cell with no image, selects the
        ' member instead. If AdomdHelper finds no cube member, the click is silently ignored.
        If e.Button = MouseButtons.Left AndAlso mMember IsNot Nothing Then
            mCube = CType(BaseCube(), Cube)
            mCubeMember = AdomdHelper.GetMember(mCube, mMember)

            If mCubeMember IsNot Nothing Then
                OnPropertyChanged(Me, PivotTableEvents.MemberSelected, mCubeMember)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a new StringFormat for each call, and StringFormat is IDisposable, so the caller owns
    ''' the result and should dispose it after drawing.
    ''' </summary>
    Private Function GetDrawFormat(ByVal MyCellStyle As CellStyle) As StringFormat
        Dim mFormat As StringFormat

        mFormat = New StringFormat
        ' NoWrap keeps text on one line, and ellipsis trimming shortens it with "..." when it is
        ' too wide for the layout rectangle.
        mFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        mFormat.Trimming = StringTrimming.EllipsisCharacter
        mFormat.LineAlignment = StringAlignment.Near
        mFormat.LineAlignment = StringAlignment.Center
        ' Center on both axes is the default for any TextAlign value not listed below.
        mFormat.Alignment = StringAlignment.Center

#Region "Alignment"

        ' Near means left or top and Far means right or bottom for left-to-right text; the first
        ' word of each TextAlign name sets Alignment and the second sets LineAlignment.
        Select Case MyCellStyle.TextAlign

            Case TextAlignEnum.LeftCenter
                mFormat.Alignment = StringAlignment.Near
                mFormat.LineAlignment = StringAlignment.Center
            Case TextAlignEnum.LeftBottom
                mFormat.Alignment = StringAlignment.Near
                mFormat.LineAlignment = StringAlignment.Far
            Case TextAlignEnum.LeftTop
                mFormat.Alignment = StringAlignment.Near
                mFormat.LineAlignment = StringAlignment.Near

            Case TextAlignEnum.RightCenter
                mFormat.Alignment = StringAlignment.Far
                mFormat.LineAlignment = StringAlignment.Center
            Case TextAlignEnum.RightBottom
                mFormat.Alignment = StringAlignment.Far
                mFormat.LineAlignment = StringAlignment.Far
            Case TextAlignEnum.RightTop
                mFormat.Alignment = StringAlignment.Far
                mFormat.LineAlignment = StringAlignment.Near

            Case TextAlignEnum.CenterCenter
                mFormat.Alignment = StringAlignment.Center
                mFormat.LineAlignment = StringAlignment.Center
            Case TextAlignEnum.CenterBottom
                mFormat.Alignment = StringAlignment.Center
                mFormat.LineAlignment = StringAlignment.Far
            Case TextAlignEnum.CenterTop
                mFormat.Alignment = StringAlignment.Center
                mFormat.LineAlignment = StringAlignment.Near

            ' The General alignments are centred horizontally here, the same as the Center ones.
            Case TextAlignEnum.GeneralCenter
                mFormat.Alignment = StringAlignment.Center
                mFormat.LineAlignment = StringAlignment.Center
            Case TextAlignEnum.GeneralBottom
                mFormat.Alignment = StringAlignment.Center
                mFormat.LineAlignment = StringAlignment.Far
            Case TextAlignEnum.GeneralTop
                mFormat.Alignment = StringAlignment.Center
                mFormat.LineAlignment = StringAlignment.Near

        End Select

#End Region

        ' The format is returned without a text direction or tab stops set, so those keep the
        ' StringFormat defaults.
        Return mFormat
    End Function

#End Region

End Class
