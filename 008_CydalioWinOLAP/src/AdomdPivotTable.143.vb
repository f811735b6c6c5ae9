Imports Cydalio.Olap.Data
Imports Cydalio.Win
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports System.Drawing


Public Class AdomdPivotTable
    Inherits PivotTable
    ''' <summary>
    ''' Only hides notes on leaving a cell. Exits without hiding anything while cell notes are
    ''' switched off or no tooltip exists, so an open cell note then stays visible.
    ''' </summary>
    Protected Overrides Sub OnMeMouseLeaveCell(ByVal sender As Object, ByVal e As RowColEventArgs)
        Dim blnIsNoteDefined As Boolean

        blnIsNoteDefined = Not Me.ShowCellNotes
        If blnIsNoteDefined Then
            Exit Sub
        End If

        blnIsNoteDefined = (Me.CellNoteToolTip Is Nothing)
        If blnIsNoteDefined Then
            Exit Sub
        End If

        Me.CellNoteToolTip.Hide(Me)

        ' Reads the field, not the CellNote property, so leaving a cell never creates a note just
        ' to hide it.
        blnIsNoteDefined = (mvarCellNote IsNot Nothing)
        If blnIsNoteDefined Then
            mvarCellNote.Hide()
        End If
    End Sub

    ''' <summary>
    ''' In Rows mode a left click on a header member either drills it (click inside its expand icon)
    ''' or raises MemberClick with the matching cube member. Every other case returns without
    ''' raising anything.
    ''' </summary>
    Protected Overrides Sub OnMeMouseDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim objMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyMemberRow, MyMemberCol As Integer
        Dim MyRect, MyRect1 As Rectangle
        Dim MyDrillType As PivotTableDrillTypeEnum
        Dim blnShowLevelDrillDialog As Boolean
        Dim objPivotAxisIndex As PivotAxisIndex
        Dim objLevel As PivotLevel
        Dim obj As Object
        Dim blnIsMeasureCell As Boolean
        Dim objDataMember As PivotMember
        Dim objMDMember, objMDMemberByIndex, objMeasureMDMember As Connectors.Olap.Member
        Const ColumnExpandCollapseControlWidth As Integer = 16                  'Width of the member expand/collapse control
        Const RowExpandCollapseControlHeight As Integer = 16                    'Height of the member expand/collapse control
        Dim pCellExpandCollapseControlRect As Rectangle
        Dim ctStyle As CellStyle
        Dim objColumnMDMember, objRowMDMember As Connectors.Olap.Member
        Dim c1Cube As Connectors.Olap.Cube

        ' While busy even the base handler is skipped. Otherwise the base runs for every mouse
        ' button, before the left-button filter below.
        If Me.IsBusy Then
            Exit Sub
        End If

        MyBase.OnMeMouseDown(MySender, e)

        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If

        If Me.QueryUsageMode <> Solutions.QueryUsageMode.Rows Then
            Exit Sub
        End If

        'Get the cell at the click location
        MyMemberRow = Me.MouseRow
        MyMemberCol = Me.MouseCol
        MyRect = Rectangle.Empty
        pCellExpandCollapseControlRect = Rectangle.Empty
        MyDrillType = PivotTableDrillTypeEnum.None
        obj = Nothing
        blnShowLevelDrillDialog = False

        ' MouseRow and MouseCol are negative when the pointer is outside the cells.
        If MyMemberRow < 0 Then
            Exit Sub
        End If
        If MyMemberCol < 0 Then
            Exit Sub
        End If

        obj = Me.GetData(MyMemberRow, MyMemberCol)
        If obj Is Nothing Then
            Exit Sub
        End If

        'Get the member of the clicked cell
        objMember = Nothing
        ' Exact type checks: a subclass of either type falls to Case Else and is ignored. A
        ' PivotMember is only used when its Tag holds the ADOMD member.
        Select Case True
            Case obj.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                objMember = CType(obj, Microsoft.AnalysisServices.AdomdClient.Member)
            Case obj.GetType() Is GetType(PivotMember)
                objDataMember = CType(obj, PivotMember)
                If objDataMember.Tag IsNot Nothing AndAlso objDataMember.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                    objMember = CType(objDataMember.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                End If
            Case Else
                Exit Sub
        End Select

        If objMember Is Nothing Then
            Exit Sub
        End If

        'A measure cannot be drilled
        If objMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then
            c1Cube = CType(Me.OlapCube, Connectors.Olap.Cube)
            objMDMember = AdomdHelper.GetMember(c1Cube, objMember)
            If objMDMember IsNot Nothing Then
                Me.OnPropertyChanged(Me, PivotTableEvents.MemberClick, objMDMember)
            End If
            Exit Sub
        End If

        'A member without children cannot be drilled
        If objMember.ChildCount <= 0 Then
            c1Cube = CType(Me.OlapCube, Connectors.Olap.Cube)
            objMDMemberByIndex = AdomdHelper.GetMember(c1Cube, objMember)
            If objMDMemberByIndex IsNot Nothing Then
                Me.OnPropertyChanged(Me, PivotTableEvents.MemberClick, objMDMemberByIndex)
            End If
            Exit Sub
        End If

        blnIsMeasureCell = False
        ' Only when the query has a calculated WITH member is the clicked member looked up among
        ' them. A match is reported instead of drilled.
        If Me.PivotQuery.WithMembers.Count > 0 Then
            blnIsMeasureCell = Me.PivotQuery.WithMembers.ContainsType(PivotWithMemberType.Calculated)
        End If

        If blnIsMeasureCell Then
            If Me.PivotQuery.WithMembers(objMember.UniqueName) IsNot Nothing Then
                c1Cube = CType(Me.OlapCube, Connectors.Olap.Cube)
                objMeasureMDMember = AdomdHelper.GetMember(c1Cube, objMember)
                If objMeasureMDMember IsNot Nothing Then
                    Me.OnPropertyChanged(Me, PivotTableEvents.MemberClick, objMeasureMDMember)
                End If
                Exit Sub
            End If
        End If

        pCellExpandCollapseControlRect = Rectangle.Empty
        ' A member on neither the row nor the column axis, or whose level the query lacks, is
        ' ignored entirely.
        objPivotAxisIndex = Me.GetTableAxisIndex(objMember)

        objLevel = Nothing
        Select Case objPivotAxisIndex
            Case PivotAxisIndex.Columns
                objLevel = CType(Me.PivotQuery.GetColumnLevel(objMember.LevelName), PivotLevel)
            Case PivotAxisIndex.Rows
                objLevel = CType(Me.PivotQuery.GetRowLevel(objMember.LevelName), PivotLevel)
            Case Else
                Exit Sub
        End Select

        If objLevel Is Nothing Then
            Exit Sub
        End If

        'Locate the member expand/collapse control
        If Me.GetCellImage(MyMemberRow, MyMemberCol) IsNot Nothing Then
            MyDrillType = PivotTableDrillTypeEnum.None
            ' A raw ADOMD member drills down unless already drilled down. A PivotMember is always
            ' treated as drill-up.
            Select Case True
                Case obj.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                    MyDrillType = PivotTableDrillTypeEnum.DrillDown
                    If objMember.DrilledDown Then
                        MyDrillType = PivotTableDrillTypeEnum.DrillUp
                    End If
                Case obj.GetType() Is GetType(PivotMember)
                    objDataMember = CType(obj, PivotMember)
                    MyDrillType = PivotTableDrillTypeEnum.DrillUp
                Case Else
                    Exit Sub
            End Select

            If MyDrillType = PivotTableDrillTypeEnum.None Then
                c1Cube = CType(Me.OlapCube, Connectors.Olap.Cube)
                objColumnMDMember = AdomdHelper.GetMember(c1Cube, objMember)
                If objColumnMDMember IsNot Nothing Then
                    Me.OnPropertyChanged(Me, PivotTableEvents.MemberClick, objColumnMDMember)
                End If
                Exit Sub
            End If

            MyRect1 = Me.GetCellRect(MyMemberRow, MyMemberCol)
            ctStyle = Me.GetCellStyle(MyMemberRow, MyMemberCol)

            If MyRect1.IsEmpty Then
                Exit Sub
            End If
            If ctStyle Is Nothing Then
                Exit Sub
            End If

            ' The hit box is 16 x 16, vertically centred in the cell. For a cell with Top 40 and
            ' Height 20: Y = 10 + 40 - 8 = 42, covering 42 to 57. CInt rounds halves to even, so a
            ' height of 21 also gives 10.
            pCellExpandCollapseControlRect.Width = ColumnExpandCollapseControlWidth
            pCellExpandCollapseControlRect.Height = RowExpandCollapseControlHeight

            Select Case ctStyle.ImageAlign
                Case ImageAlignEnum.LeftCenter
                    pCellExpandCollapseControlRect.Y = CInt(MyRect1.Height / 2) + MyRect1.Top - RowExpandCollapseControlHeight \ 2
                    pCellExpandCollapseControlRect.X = MyRect1.Left
                Case ImageAlignEnum.RightCenter
                    pCellExpandCollapseControlRect.Y = CInt(MyRect1.Height / 2) + MyRect1.Top - RowExpandCollapseControlHeight \ 2
                    pCellExpandCollapseControlRect.X = MyRect1.Right - ColumnExpandCollapseControlWidth
            End Select
        End If

        ' e.X and e.Y are compared directly with the cell rectangle, so both must be in the same
        ' client coordinates.
        If Not pCellExpandCollapseControlRect.IsEmpty AndAlso pCellExpandCollapseControlRect.Contains(e.X, e.Y) Then
            blnShowLevelDrillDialog = True
        Else
            blnShowLevelDrillDialog = False
        End If

        If blnShowLevelDrillDialog Then
            Select Case MyDrillType
                Case PivotTableDrillTypeEnum.DrillDown
                    Me.PerformOperation(PivotTableOperations.MemberDrillDown, obj)
                Case PivotTableDrillTypeEnum.DrillUp
                    If obj Is Nothing Then
                        Exit Sub
                    End If
                    ' Drill-up is only performed for a PivotMember.
                    If obj.GetType() Is GetType(PivotMember) Then
                        Me.PerformOperation(PivotTableOperations.MemberDrillUp, obj)
                    End If
            End Select
        Else
            c1Cube = CType(Me.OlapCube, Connectors.Olap.Cube)
            objRowMDMember = AdomdHelper.GetMember(c1Cube, objMember)
            If objRowMDMember IsNot Nothing Then
                Me.OnPropertyChanged(Me, PivotTableEvents.MemberClick, objRowMDMember)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rows mode looks the note up in the pivot data, Columns mode in the structure. Any other
    ''' mode, or a missing or empty note collection, gives False.
    ''' </summary>
    Private Function IsCellNoteDefined(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Boolean
        Dim objCellNote As PivotCellNote
        Dim blnIsFirstTime, blnIsMDTable As Boolean

        objCellNote = Nothing
        blnIsFirstTime = (Me.QueryUsageMode = Solutions.QueryUsageMode.Rows)

        If blnIsFirstTime Then
            blnIsMDTable = (mvarPivotData Is Nothing)
            If blnIsMDTable Then
                Return False
            End If
            blnIsMDTable = (mvarPivotData.CellNotes Is Nothing)
            If blnIsMDTable Then
                Return False
            End If
            blnIsMDTable = (mvarPivotData.CellNotes.Count <= 0)
            If blnIsMDTable Then
                Return False
            End If
            objCellNote = mvarPivotData.CellNotes(MyRow, MyColumn)
        Else
            blnIsMDTable = (Me.QueryUsageMode = Solutions.QueryUsageMode.Columns)
            If blnIsMDTable Then
                blnIsFirstTime = (Me.Structure Is Nothing)
                If blnIsFirstTime Then
                    Return False
                End If
                blnIsMDTable = (Me.Structure.CellNotes Is Nothing)
                If blnIsMDTable Then
                    Return False
                End If
                blnIsMDTable = (Me.Structure.CellNotes.Count <= 0)
                If blnIsMDTable Then
                    Return False
                End If
                objCellNote = Me.Structure.CellNotes(MyRow, MyColumn)
            End If
        End If

        Return (objCellNote IsNot Nothing)

    End Function
    ''' <summary>
    ''' Created on first use with empty text, then reused for every later note.
    ''' </summary>
    Private ReadOnly Property CellNote() As CellNote
        Get
            If mvarCellNote Is Nothing Then
                mvarCellNote = New CellNote(String.Empty)
            End If

            Return mvarCellNote
        End Get
    End Property

End Class
