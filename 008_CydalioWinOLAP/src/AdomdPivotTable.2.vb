' Restyles the pivot grid for a segmentation object passed in untyped. The object must be exactly
' a Segmentation and must have at least one cell. The method first returns every data cell of the
' segmentation's MinMember measure to its base style. It then paints each segmentation cell with
' one of the grid styles SegmentStyleA to SegmentStyleJ, picked by the cell's position. All of
' this runs between SegmentationChanging and SegmentationChanged notifications and inside
' BeginUpdate/EndUpdate.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Analysis
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls

Partial Public Class AdomdPivotTable
       Inherits PivotTable

#Region "Custom Reformat Instructions"
       Private Sub ResetSegmentation(ByVal MyObject As Object)
           Dim PCol As Integer
           Dim PRow As Integer
           Dim CStartCol As Integer
           Dim CStartRow As Integer
           Dim SegData As Segmentation
           Dim CM As PivotMeasure 'Current Measure/Member
           Dim RM As PivotMeasure
           Dim CS As CellStyle
           Dim C As ISegmentationCell
           Dim CC As ISegmentationCell
           Dim CG As ISegmentationCell

           If MyObject Is Nothing Then
               Exit Sub
           End If
           ' The test compares exact types, so an object of a class derived from Segmentation is
           ' also ignored.
           If Not MyObject.GetType Is GetType(Segmentation) Then
               Exit Sub
           End If
           SegData = MyObject
           ' An empty segmentation returns before any notification or restyling, so the grid keeps
           ' whatever styles it already has.
           If SegData.Cells.Count = 0 Then
               Exit Sub
           End If

           ' Only cells whose measure Tag equals this member's Tag are reset below; cells of other
           ' measures keep their current styling.
           CM = SegData.MinMember
           CStartCol = Me.PivotColumnStartingIndex
           CStartRow = Me.PivotRowStartingIndex
           ' CS stays Nothing when the grid has no DataStyle entry, and that Nothing is then
           ' passed to SetFlexStyle in the fallback branch.
           CS = Nothing
           If Not Me.GridProperties("DataStyle") Is Nothing Then
               CS = Me.GridProperties("DataStyle")
           End If

           ' Changing is raised before BeginUpdate, and Changed only after EndUpdate, so listeners
           ' bracket the whole restyle.
           Me.OnPropertyChanged(Me, PivotTableEvents.SegmentationChanging, Nothing)
           Me.BeginUpdate()

           ' Scans only the data area, starting at the pivot start indexes and running to the last
           ' row and column. If a start index is at or past its count, no cell is reset.
           For PCol = CStartCol To Me.PivotColumns.Count - 1
               For PRow = CStartRow To Me.PivotRows.Count - 1
                   ' Cells with no measure are skipped.
                   RM = GetMeasure(PRow, PCol)
                   If Not RM Is Nothing AndAlso Object.Equals(RM.Tag, CM.Tag) Then
                       ' A measure gets its own style, looked up by its Tag, only if its Style
                       ' text is non-empty and the grid has an entry under that Tag. For example,
                       ' Tag "Sales" with Style "S" and an entry for "Sales" uses that entry. If
                       ' Style is empty, the cell falls back to DataStyle even when a "Sales"
                       ' entry exists.
                       If Not String.IsNullOrEmpty(RM.Style) AndAlso Not Me.GridProperties(RM.Tag) Is Nothing Then
                           Me.SetFlexStyle(PRow, PCol, Me.GridProperties(RM.Tag))
                       Else
                           Me.SetFlexStyle(PRow, PCol, CS)
                       End If
                   End If
               Next
           Next

           ' Only All, Rows and Columns paint segment cells; any other type leaves the cells at
           ' the base style restored above.
           Select Case SegData.SegmentationType
               Case SegmentationEnum.All
                   ' The cast requires Cells to be an actual List(Of ISegmentationCell) at
                   ' runtime. Each position maps to one letter: TopLeft A, TopCenter B, TopRight
                   ' C, CenterLeft D, Center E, CenterRight F, BottomLeft G, BottomCenter H,
                   ' BottomRight I, Outside J.
                   For Each C In CType(SegData.Cells, List(Of ISegmentationCell))
                       ' A cell whose position matches no case keeps the base style set by the
                       ' first loop.
                       Select Case C.Position
                           Case SegementationCellEnum.BottomRight
                               Me.SetFlexStyle(C.Row, C.Column, Me.GridProperties("SegmentStyleI"))
                           Case SegementationCellEnum.BottomLeft
                               Me.SetFlexStyle(C.Row, C.Column, Me.GridProperties("SegmentStyleG"))
                           Case SegementationCellEnum.CenterRight
                               Me.SetFlexStyle(C.Row, C.Column, Me.GridProperties("SegmentStyleF"))
                           Case SegementationCellEnum.TopCenter
                               Me.SetFlexStyle(C.Row, C.Column, Me.GridProperties("SegmentStyleB"))
                           Case SegementationCellEnum.BottomCenter
                               Me.SetFlexStyle(C.Row, C.Column, Me.GridProperties("SegmentStyleH"))
                           Case SegementationCellEnum.CenterLeft
                               Me.SetFlexStyle(C.Row, C.Column, Me.GridProperties("SegmentStyleD"))
                           Case SegementationCellEnum.TopLeft
                               Me.SetFlexStyle(C.Row, C.Column, Me.GridProperties("SegmentStyleA"))
                           Case SegementationCellEnum.Outside
                               Me.SetFlexStyle(C.Row, C.Column, Me.GridProperties("SegmentStyleJ"))
                           Case SegementationCellEnum.TopRight
                               Me.SetFlexStyle(C.Row, C.Column, Me.GridProperties("SegmentStyleC"))
                           Case SegementationCellEnum.Center
                               Me.SetFlexStyle(C.Row, C.Column, Me.GridProperties("SegmentStyleE"))
                       End Select
                   Next
               ' Row segmentation uses the same position-to-style mapping as All; only the case
               ' order differs.
               Case SegmentationEnum.Rows
                   For Each CC In CType(SegData.Cells, List(Of ISegmentationCell))
                       Select Case CC.Position
                           Case SegementationCellEnum.BottomLeft
                               Me.SetFlexStyle(CC.Row, CC.Column, Me.GridProperties("SegmentStyleG"))
                           Case SegementationCellEnum.TopRight
                               Me.SetFlexStyle(CC.Row, CC.Column, Me.GridProperties("SegmentStyleC"))
                           Case SegementationCellEnum.BottomCenter
                               Me.SetFlexStyle(CC.Row, CC.Column, Me.GridProperties("SegmentStyleH"))
                           Case SegementationCellEnum.Outside
                               Me.SetFlexStyle(CC.Row, CC.Column, Me.GridProperties("SegmentStyleJ"))
                           Case SegementationCellEnum.TopLeft
                               Me.SetFlexStyle(CC.Row, CC.Column, Me.GridProperties("SegmentStyleA"))
                           Case SegementationCellEnum.CenterLeft
                               Me.SetFlexStyle(CC.Row, CC.Column, Me.GridProperties("SegmentStyleD"))
                           Case SegementationCellEnum.CenterRight
                               Me.SetFlexStyle(CC.Row, CC.Column, Me.GridProperties("SegmentStyleF"))
                           Case SegementationCellEnum.BottomRight
                               Me.SetFlexStyle(CC.Row, CC.Column, Me.GridProperties("SegmentStyleI"))
                           Case SegementationCellEnum.TopCenter
                               Me.SetFlexStyle(CC.Row, CC.Column, Me.GridProperties("SegmentStyleB"))
                           Case SegementationCellEnum.Center
                               Me.SetFlexStyle(CC.Row, CC.Column, Me.GridProperties("SegmentStyleE"))
                       End Select
                   Next
               ' Column segmentation again uses the same mapping. The cell's own Row and Column
               ' set where the style goes, so the start indexes used above do not limit it.
               Case SegmentationEnum.Columns
                   For Each CG In CType(SegData.Cells, List(Of ISegmentationCell))
                       Select Case CG.Position
                           Case SegementationCellEnum.TopLeft
                               Me.SetFlexStyle(CG.Row, CG.Column, Me.GridProperties("SegmentStyleA"))
                           Case SegementationCellEnum.TopCenter
                               Me.SetFlexStyle(CG.Row, CG.Column, Me.GridProperties("SegmentStyleB"))
                           Case SegementationCellEnum.TopRight
                               Me.SetFlexStyle(CG.Row, CG.Column, Me.GridProperties("SegmentStyleC"))
                           Case SegementationCellEnum.CenterLeft
                               Me.SetFlexStyle(CG.Row, CG.Column, Me.GridProperties("SegmentStyleD"))
                           Case SegementationCellEnum.Center
                               Me.SetFlexStyle(CG.Row, CG.Column, Me.GridProperties("SegmentStyleE"))
                           Case SegementationCellEnum.CenterRight
                               Me.SetFlexStyle(CG.Row, CG.Column, Me.GridProperties("SegmentStyleF"))
                           Case SegementationCellEnum.BottomLeft
                               Me.SetFlexStyle(CG.Row, CG.Column, Me.GridProperties("SegmentStyleG"))
                           Case SegementationCellEnum.BottomCenter
                               Me.SetFlexStyle(CG.Row, CG.Column, Me.GridProperties("SegmentStyleH"))
                           Case SegementationCellEnum.BottomRight
                               Me.SetFlexStyle(CG.Row, CG.Column, Me.GridProperties("SegmentStyleI"))
                           Case SegementationCellEnum.Outside
                               Me.SetFlexStyle(CG.Row, CG.Column, Me.GridProperties("SegmentStyleJ"))
                       End Select
                   Next
           End Select
           ' The segmentation is flagged as changed after painting and before the Changed
           ' notification, so listeners of that notification see the flag already set.
           SegData.IsChanged = True
           ' EndUpdate closes the BeginUpdate opened before the reset loop.
           Me.EndUpdate()
           Me.OnPropertyChanged(Me, PivotTableEvents.SegmentationChanged, Nothing)

       End Sub
#End Region

   End Class
