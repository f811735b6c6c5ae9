Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Snapshot elements "

    ''' <summary>
    ''' The snapshot element of a grid position (.125's GetSnapshotElements_Row/Column): the member
    ''' a header cell of the shown cell set holds, as a static member; Nothing for another cell.
    ''' </summary>
    Private Function intGetSnapshotElement(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Object
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member = TryCast(Me.GetUserData(MyRow, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
        If MyMember Is Nothing Then Return Nothing
        Return New Cydalio.Olap.Data.StaticMember() With {.CP = MyMember.Caption, .UN = MyMember.UniqueName, .LN = MyMember.LevelName, .LD = MyMember.LevelDepth, .CC = CInt(MyMember.ChildCount)}
    End Function

    ''' <summary>The longest member chain of a row: the header columns.</summary>
    Private ReadOnly Property ParseQueryAsSnapShot_GetMaxRowChainCount() As Integer
        Get
            Return Me.Cols.Fixed
        End Get
    End Property

    ''' <summary>The longest member chain of a column: the header rows.</summary>
    Private ReadOnly Property ParseQueryAsSnapShot_GetMaxChainCount() As Integer
        Get
            Return Me.Rows.Fixed
        End Get
    End Property

#End Region

#Region " Cell notes "

    ''' <summary>Whether a grid cell carries a note of the pivot data (the popup menu's edit/remove items, RefreshCell).</summary>
    Private Function HasCellNote(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Boolean
        Return Me.PivotData IsNot Nothing AndAlso Me.PivotData.PivotCellNotes.Item(MyRow, MyColumn) IsNot Nothing
    End Function

    ''' <summary>The note of a grid cell (column first, as .144 asks), Nothing when it has none.</summary>
    Private Function GetPivotCellNote(ByVal MyColumn As Integer, ByVal MyRow As Integer) As Cydalio.Olap.Data.PivotCellNote
        If Me.PivotData Is Nothing Then Return Nothing
        Return Me.PivotData.PivotCellNotes.Item(MyRow, MyColumn)
    End Function

    ''' <summary>After a note is added or edited: a cell with a note takes the note style, one without the data cells' style.</summary>
    Private Sub RefreshCell(ByVal MyRow As Integer, ByVal MyColumn As Integer)
        Me.SetCellStyle(MyRow, MyColumn, If(Me.HasCellNote(MyRow, MyColumn), Me.Styles.Add("DataStyleCellNote"), Me.Styles("DataStyle")))
    End Sub

    ''' <summary>Before a note is removed: the cell takes the data cells' style again and a shown note is hidden.</summary>
    Private Sub ClearCellNote(ByVal MyRow As Integer, ByVal MyColumn As Integer)
        Me.SetCellStyle(MyRow, MyColumn, Me.Styles("DataStyle"))
        If mvarCellNote IsNot Nothing Then mvarCellNote.Hide()
    End Sub

#End Region

#Region " Snapshot comparison "

    ''' <summary>The snapshot: each data cell's value when it was taken (its current value), by its place (intGetSnapshotKey); Nothing before one is taken.</summary>
    Private mvarSnapshotCells As Dictionary(Of String, Cydalio.Olap.Data.StaticCell)
    ''' <summary>The first image of each icon set in the host's ImageList16, in SnapshotSimpleIcons order: up, then down, then flat (as the main window's snapshot ribbon shows them).</summary>
    Private Shared ReadOnly mvarSnapshotIcons As Integer() = {140, 143, 131, 134, 128, 122, 137, 125, 146}

    ''' <summary>
    ''' Keeps the values the data cells show now as the table's snapshot (the main window's Snap
    ''' Shot button) and shows the comparison; the values of its later queries are the updated ones.
    ''' </summary>
    Public Sub TakeSnapshot()
        If mvarCellSet Is Nothing Then Exit Sub
        mvarSnapshotCells = New Dictionary(Of String, Cydalio.Olap.Data.StaticCell)
        For MyRow As Integer = mvarStartRow To Me.Rows.Count - 1
            For MyColumn As Integer = mvarStartColumn To Me.Cols.Count - 1
                If Me.intGetStaticCell(MyRow, MyColumn) IsNot Nothing Then mvarSnapshotCells(Me.intGetSnapshotKey(MyRow, MyColumn)) = Me.intGetStaticCell(MyRow, MyColumn)
            Next
        Next
        Me.DisplaySnapshotImage()
    End Sub

    ''' <summary>
    ''' Shows the comparison with the snapshot in the data cells it holds (after each result too):
    ''' the snapshot view of their updated and current values, and by the snapshot setter's type the
    ''' colours of a rise, a fall or no change (Simple) or the up, down or flat image of its icon set
    ''' (Icons). Cydalio.Win.OLAP.Adomd.3.Other holds the first version, over static cells nothing fills.
    ''' </summary>
    Public Overrides Sub DisplaySnapshotImage()
        If mvarSnapshotCells Is Nothing OrElse mvarCellSet Is Nothing Then Exit Sub
        Me.BeginUpdate()
        For MyRow As Integer = mvarStartRow To Me.Rows.Count - 1
            For MyColumn As Integer = mvarStartColumn To Me.Cols.Count - 1
                Dim MyCell As Cydalio.Olap.Data.StaticCell = Me.intGetSnapshotCell(MyRow, MyColumn)
                If MyCell Is Nothing Then Continue For
                Dim MySign As Integer = Math.Sign(CDbl(MyCell.Difference()))
                Dim MyImage As Integer = mvarSnapshotIcons(Me.SnapShotSetter.Icons) + {1, 2, 0}(MySign + 1)
                Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = Me.GetCellStyle(MyRow, MyColumn)
                Me(MyRow, MyColumn) = Me.intGetSnapshotText(MyCell)
                Me.SetCellImage(MyRow, MyColumn, If(Me.SnapShotSetter.Type = SnapShotSetterType.Icons AndAlso Me.ImageList16 IsNot Nothing AndAlso MyImage < Me.ImageList16.Images.Count, Me.ImageList16.Images(MyImage), Nothing))
                If Me.SnapShotSetter.Type = SnapShotSetterType.Simple Then
                    Me.SetCellStyle(MyRow, MyColumn, Me.intGetSnapshotStyle(MySign))
                ElseIf MyStyle IsNot Nothing AndAlso MyStyle.Name.StartsWith("Snapshot") Then
                    Me.SetCellStyle(MyRow, MyColumn, CType(Nothing, C1.Win.C1FlexGrid.CellStyle))
                End If
            Next
        Next
        Me.EndUpdate()
    End Sub

    ''' <summary>
    ''' The compared cells of a measure that rose (Positive), fell (Negative) or did not change
    ''' (None), each with the captions of its row and column (the snapshot explorer's list).
    ''' </summary>
    Public Overrides Function GetSnapshotCells(ByVal MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure, ByVal MySnapshotSimpleColors As SnapshotSimpleColors) As Cydalio.Olap.Data.SnapshotCells
        Dim MyCells As New Cydalio.Olap.Data.SnapshotCells
        If mvarSnapshotCells Is Nothing OrElse mvarCellSet Is Nothing OrElse MyPivotMeasure Is Nothing Then Return MyCells
        For MyRow As Integer = mvarStartRow To Me.Rows.Count - 1
            For MyColumn As Integer = mvarStartColumn To Me.Cols.Count - 1
                Dim MyCell As Cydalio.Olap.Data.StaticCell = Me.intGetSnapshotCell(MyRow, MyColumn)
                If MyCell Is Nothing OrElse Me.GetPivotMeasure(MyRow, MyColumn) Is Nothing OrElse Me.GetPivotMeasure(MyRow, MyColumn).Name <> MyPivotMeasure.Name Then Continue For
                If {1, -1, 0}(MySnapshotSimpleColors) <> Math.Sign(CDbl(MyCell.Difference())) Then Continue For
                MyCells.Add(New Cydalio.Olap.Data.SnapshotCell With {.Caption = Me.GetDataDisplay(MyRow, Math.Max(0, Me.Cols.Fixed - 1)) & " - " & Me.GetDataDisplay(Math.Max(0, Me.Rows.Fixed - 1), MyColumn), .StaticCell = MyCell})
            Next
        Next
        Return MyCells
    End Function

    ''' <summary>A data cell's value as a static cell: its number and the text of its value; Nothing for another cell.</summary>
    Private Function intGetStaticCell(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Cydalio.Olap.Data.StaticCell
        Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell = TryCast(Me.GetUserData(MyRow, MyColumn), Microsoft.AnalysisServices.AdomdClient.Cell)
        If MyCell Is Nothing Then Return Nothing
        Return New Cydalio.Olap.Data.StaticCell() With {.DT = DbType.Double, .VA = MyCell.Value, .CV = If(IsNumeric(MyCell.Value), CDbl(MyCell.Value), 0.0), .FCV = If(String.IsNullOrEmpty(MyCell.FormattedValue), CStr(MyCell.Value), MyCell.FormattedValue)}
    End Function

    ''' <summary>A data cell's updated value (shown now) holding the snapshot's current value as StaticCell2; Nothing when the snapshot has no value at its place.</summary>
    Private Function intGetSnapshotCell(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Cydalio.Olap.Data.StaticCell
        Dim MyCurrent As Cydalio.Olap.Data.StaticCell = Nothing
        Dim MyUpdated As Cydalio.Olap.Data.StaticCell = Me.intGetStaticCell(MyRow, MyColumn)
        If MyUpdated Is Nothing OrElse Not mvarSnapshotCells.TryGetValue(Me.intGetSnapshotKey(MyRow, MyColumn), MyCurrent) Then Return Nothing
        MyUpdated.StaticCell2 = MyCurrent
        Return MyUpdated
    End Function

    ''' <summary>A data cell's place: the unique names of the members of its row and of its column.</summary>
    Private Function intGetSnapshotKey(ByVal MyRow As Integer, ByVal MyColumn As Integer) As String
        Dim MyNames As New List(Of String)
        For MyHeader As Integer = 0 To Me.Cols.Fixed - 1
            MyNames.Add(TryCast(Me.GetUserData(MyRow, MyHeader), Microsoft.AnalysisServices.AdomdClient.Member)?.UniqueName)
        Next
        MyNames.Add("|")
        For MyHeader As Integer = 0 To Me.Rows.Fixed - 1
            MyNames.Add(TryCast(Me.GetUserData(MyHeader, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)?.UniqueName)
        Next
        Return String.Join(",", MyNames)
    End Function

    ''' <summary>A compared cell's text in the table's snapshot view: its updated and current values (one above the other, or one alone), or their difference, difference in %, ratio or markup.</summary>
    Private Function intGetSnapshotText(ByVal MyCell As Cydalio.Olap.Data.StaticCell) As String
        Dim MyPercent As Func(Of Object, String) = Function(MyValue) If(MyValue Is Nothing, String.Empty, FormatNumber(MyValue, 2) & "%")
        Select Case Me.SnapshotView
            Case SnapshotViews.UpdatedOverCurrent : Return MyCell.FCV & vbLf & MyCell.StaticCell2.FCV
            Case SnapshotViews.CurrentOverUpdated : Return MyCell.StaticCell2.FCV & vbLf & MyCell.FCV
            Case SnapshotViews.Difference : Return FormatNumber(MyCell.Difference(), 2)
            Case SnapshotViews.DifferencePercent : Return MyPercent(MyCell.DifferencePercent())
            Case SnapshotViews.Ratio : Return MyPercent(MyCell.Ratio())
            Case SnapshotViews.Markup : Return MyPercent(MyCell.Markup())
            Case SnapshotViews.Current : Return MyCell.StaticCell2.FCV
            Case Else : Return MyCell.FCV
        End Select
    End Function

    ''' <summary>The style of a compared cell in simple highlighting: the snapshot setter's colours of a rise (1), a fall (-1) or no change (0).</summary>
    Private Function intGetSnapshotStyle(ByVal MySign As Integer) As C1.Win.C1FlexGrid.CellStyle
        Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = Me.Styles.Add("Snapshot" & {"Negative", "None", "Positive"}(MySign + 1))
        MyStyle.ForeColor = {Me.SnapShotSetter.NegativeFore, Me.SnapShotSetter.NoneFore, Me.SnapShotSetter.PositiveFore}(MySign + 1)
        MyStyle.BackColor = {Me.SnapShotSetter.NegativeBack, Me.SnapShotSetter.NoneBack, Me.SnapShotSetter.PositiveBack}(MySign + 1)
        Return MyStyle
    End Function

#End Region

End Class
