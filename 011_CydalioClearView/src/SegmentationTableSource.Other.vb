' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SegmentationTableSource.vb.

Imports Cydalio.Win.Controls
Imports Cydalio.Common.Analysis
Imports Cydalio.ClearView.Components
Imports Cydalio.Common
Imports Cydalio.Common.Maths
Imports System.Drawing
Imports System.ComponentModel
Imports Cydalio.Win.OLAP
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common.Svr

Partial Public Class SegmentationTableSource

    ''' <summary>
    ''' Binds the grid to the pivot table of its host form when that form implements
    ''' IPivotTableEvents, and clears the grid otherwise. It then lays the segmentation out by
    ''' SegmentationType.
    ''' </summary>
    Public Sub Initialise(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)
        Dim myForm As Form
        Dim myPivotTable As Cydalio.Win.OLAP.PivotTable

        Dim mySegmentationType As Type
        Dim CompatibleVersion As Boolean

        Dim mySegmentationLayout As Integer

        InitialiseDisplay()
        ' BeginUpdate holds back redrawing until the matching EndUpdate at the end, so the layout
        ' is drawn once.
        Me.BeginUpdate()

        myPivotTable = Nothing
        myForm = Me.FindForm
        ' CompatibleVersion is reused as a step flag. It is true first while a form exists, then
        ' while that form implements the interface, and finally while a pivot table was found.
        CompatibleVersion = Not myForm Is Nothing
        If CompatibleVersion Then
            mySegmentationType = myForm.GetType.GetInterface(GetType(IPivotTableEvents).FullName)
            CompatibleVersion = Not mySegmentationType Is Nothing AndAlso mySegmentationType.IsInterface
            If CompatibleVersion Then
                myPivotTable = CType(CType(myForm, IPivotTableEvents).PivotTable, Cydalio.Win.OLAP.PivotTable)
            End If
        End If

        CompatibleVersion = Not myPivotTable Is Nothing
        If CompatibleVersion Then
            Me.PivotTable = myPivotTable
        Else
            Me.Clear()
        End If

        ' Values 0, 1 and 2 select the simple, detailed and comparison layouts. Any other value
        ' draws nothing beyond the binding or clearing above.
        mySegmentationLayout = CInt(Me.SegmentationType)
        Select Case mySegmentationLayout
            Case 0
                InitialiseSimple(MySegmentation)
            Case 1
                InitialiseDetailed(MySegmentation)
            Case 2
                InitialiseComparison(MySegmentation)
        End Select

        Me.EndUpdate()
    End Sub

    ''' <summary>
    ''' Only restores the two header styles InitialiseDisplay adds. Rows, columns and data are left
    ''' as they are.
    ''' </summary>
    Public Sub Reset()
        With Me

            InitialiseDisplay()

        End With

    End Sub

    ''' <summary>
    ''' Fills a five-column table. Column 0 is the subtotal tree column, then segment letter,
    ''' description, value and percentage, with one data row per cell and total rows for each
    ''' segment and for the whole. It draws only for a Simple segmentation that has a source, at
    ''' least one cell and headings.
    ''' </summary>
    Private Sub InitialiseSimple(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)
        Dim CurrentSegmentCell As Cydalio.Olap.Data.ISegmentationCell

        ' SubtotalLevel sets both which columns are totalled and how many grouping levels are
        ' built below.
        Dim SubtotalLevel As Integer = 3
        Dim C As Integer
        Dim w As Integer

        Dim CellStyle, NumberStyle As CellStyle
        Dim col As Integer
        Dim row As Integer
        Dim ColName As String

        ' Any exception stops the layout where it stands and is discarded, so the grid keeps
        ' whatever was filled so far.
        Try
            With Me
                If Me.SegmentationType = SegmentationEnum.Simple Then

                    If Not MySegmentation Is Nothing Then
                        If Not MySegmentation.Source Is Nothing Then
                            If MySegmentation.DataTable.Count > 0 Then
                                If Not MySegmentation.Headings Is Nothing Then

                                    .Cols.Count = 5

                                    ' Removes subtotal rows left by an earlier call before the row
                                    ' count is set to one header row plus one row per cell.
                                    .Subtotal(AggregateEnum.Clear)
                                    .Rows.Count = MySegmentation.DataTable.Count + 1
                                    .Cols.Fixed = 1

                                    .Rows.Fixed = 1

                                    ' Column 3 holds the values, so it gets the numeric format.
                                    .Cols(3).Format = "n"

                                    .SetData(0, 1, "Segment")
                                    .SetData(0, 2, "Display Name")
                                    .SetData(0, 3, "Value")
                                    .SetData(0, 4, "Percentage")

                                    .SetCellStyle(0, 1, .Styles("FixedRowHeaderStyle"))
                                    .SetCellStyle(0, 2, .Styles("FixedRowHeaderStyle"))
                                    .SetCellStyle(0, 3, .Styles("FixedRowHeaderStyle"))
                                    .SetCellStyle(0, 4, .Styles("FixedRowHeaderStyle"))

                                    ' C counts the data rows written so far; cell number C goes to
                                    ' row C + 1 because row 0 is the header.
                                    C = 0
                                    w = 0

                                    For Each CurrentSegmentCell In MySegmentation.DataTable
                                        w += 1
                                        ' The letter is blanked first, then set to the cell's
                                        ' segment below.
                                        .SetData(C + 1, 1, "")

                                        ' SegmentA and SegmentB get their own letter and styles,
                                        ' and every other cell type falls to C. The Display styles
                                        ' go on the text columns 1 and 2, and the plain ones on
                                        ' the numeric columns 3 and 4.
                                        If CurrentSegmentCell.SegmentCellType = SegementationCellEnum.SegmentA Then
                                            .SetData(C + 1, 1, "A")
                                            .SetCellStyle(C + 1, 1, .Styles("SegmentStyleADisplay"))
                                            .SetCellStyle(C + 1, 2, .Styles("SegmentStyleADisplay"))
                                            .SetCellStyle(C + 1, 3, .Styles("SegmentStyleA"))
                                            .SetCellStyle(C + 1, 4, .Styles("SegmentStyleA"))

                                        ElseIf CurrentSegmentCell.SegmentCellType = SegementationCellEnum.SegmentB Then
                                            .SetData(C + 1, 1, "B")
                                            .SetCellStyle(C + 1, 1, .Styles("SegmentStyleBDisplay"))
                                            .SetCellStyle(C + 1, 2, .Styles("SegmentStyleBDisplay"))
                                            .SetCellStyle(C + 1, 3, .Styles("SegmentStyleB"))
                                            .SetCellStyle(C + 1, 4, .Styles("SegmentStyleB"))

                                        Else
                                            .SetData(C + 1, 1, "C")
                                            .SetCellStyle(C + 1, 1, .Styles("SegmentStyleCDisplay"))
                                            .SetCellStyle(C + 1, 2, .Styles("SegmentStyleCDisplay"))
                                            .SetCellStyle(C + 1, 3, .Styles("SegmentStyleC"))
                                            .SetCellStyle(C + 1, 4, .Styles("SegmentStyleC"))
                                        End If

                                        .SetData(C + 1, 2, CurrentSegmentCell.Description)
                                        .SetData(C + 1, 3, CurrentSegmentCell.Value)
                                        .SetData(C + 1, 4, CurrentSegmentCell.Percentage)

                                        C += 1
                                    Next

                                    ' With sorting off, the rows keep the data table's order. Free
                                    ' merging lets equal neighbouring cells join in the columns
                                    ' enabled below.
                                    .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
                                    .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free

                                    ' The three styles are removed before being added again from
                                    ' FixedRowHeaderStyle, so each call builds them afresh.
                                    If Not .Styles("SSubtotal0") Is Nothing Then
                                        .Styles.Remove("SSubtotal0")
                                    End If
                                    If Not .Styles("SSubtotal1") Is Nothing Then
                                        .Styles.Remove("SSubtotal1")
                                    End If

                                    If Not .Styles("NumStyle") Is Nothing Then
                                        .Styles.Remove("NumStyle")
                                    End If

                                    ' Total rows go above the rows they total, and the outline
                                    ' tree is drawn in column 0.
                                    .SubtotalPosition = SubtotalPositionEnum.AboveData
                                    .Tree.Column = 0

                                    CellStyle = .Styles.Add("SSubtotal0")
                                    CellStyle.MergeWith(.Styles("FixedRowHeaderStyle"))
                                    CellStyle.TextAlign = TextAlignEnum.LeftCenter

                                    NumberStyle = .Styles.Add("NumStyle")
                                    NumberStyle.MergeWith(.Styles("FixedRowHeaderStyle"))
                                    NumberStyle.TextAlign = TextAlignEnum.RightCenter

                                    .Cols(0).Style = CellStyle

                                    Dim SubtotalRow As C1.Win.C1FlexGrid.CellRange

                                    SubtotalRow = New C1.Win.C1FlexGrid.CellRange()

                                    ' SubtotalLevel is always 3 here, so the range covers column 0
                                    ' of every row whenever the grid has rows. Otherwise it stays
                                    ' an empty range.
                                    If .Rows.Count > 0 AndAlso SubtotalLevel > 0 Then
                                        SubtotalRow = .GetCellRange(0, 0, .Rows.Count - 1, 0)
                                    End If

                                    If Not SubtotalRow.StyleNew.Equals(CellStyle) Then
                                        SubtotalRow.Style = CellStyle
                                    End If

                                    ' With SubtotalLevel 3 and five columns, C runs from 3 to 3,
                                    ' so only the Value column is summed. Each pass adds a grand
                                    ' total grouped on column 0 and, with w from 1 to 1, a total
                                    ' for each run of equal letters in column 1. For example, rows
                                    ' A, A, B, C give Total A, Total B and Total C rows.
                                    For C = SubtotalLevel To .Cols.Count - 2
                                        .Subtotal(AggregateEnum.Sum, 0, 0, C, "Total {0}")
                                        For w = 1 To SubtotalLevel - 2
                                            .Subtotal(AggregateEnum.Sum, w, w, C, "Total {0}")
                                        Next
                                    Next

                                    For row = 1 To .Rows.Count - 1

                                        If .Rows(row).IsSubtotal Then
                                            If Not MySegmentation.Headings Is Nothing Then
                                                ColName = CStr(.Rows(row).UserData)
                                                ' The caption format is "Total {0}" with the group's
                                                ' value. Column 0 holds no data, so the grand total
                                                ' is matched as "Total " and the segment totals as
                                                ' "Total A" to "Total C". The summed value stays in
                                                ' column 3; the letter, description and column 4 are
                                                ' taken from the headings.
                                                If ColName = "Total " Then

                                                    .SetData(row, 4, MySegmentation.Headings.Value)
                                                    .SetData(row, 1, "Total")
                                                    .SetData(row, 2, MySegmentation.Headings.ST + MySegmentation.Headings.NT + MySegmentation.Headings.RT & " " & culture.Maths.Suffix)

                                                ElseIf ColName = "Total A" Then

                                                    .SetData(row, 4, MySegmentation.Headings.AValue)
                                                    .SetData(row, 1, "A")
                                                    .SetData(row, 2, MySegmentation.Headings.ST & " " & culture.Maths.Suffix)

                                                ElseIf ColName = "Total B" Then

                                                    .SetData(row, 4, MySegmentation.Headings.BValue)
                                                    .SetData(row, 1, "B")
                                                    .SetData(row, 2, MySegmentation.Headings.NT & " " & culture.Maths.Suffix)

                                                ElseIf ColName = "Total C" Then

                                                    .SetData(row, 4, MySegmentation.Headings.CValue)
                                                    .SetData(row, 1, "C")
                                                    .SetData(row, 2, MySegmentation.Headings.RT & " " & culture.Maths.Suffix)

                                                End If
                                            End If

                                            ' SSubtotal1 is created on the first total row and
                                            ' reused on later ones.
                                            CellStyle = If(.Styles("SSubtotal1"), .Styles.Add("SSubtotal1"))
                                            CellStyle.MergeWith(.Styles("FixedRowHeaderStyle"))
                                            CellStyle.TextAlign = TextAlignEnum.LeftCenter

                                            ' The value and percentage columns get the
                                            ' right-aligned NumStyle; the other columns on a total
                                            ' row take the left-aligned SSubtotal1.
                                            For col = 1 To .Cols.Count - 1

                                                Select Case col
                                                    Case FIELD_VALUE
                                                        .SetCellStyle(row, col, NumberStyle)
                                                    Case FIELD_PERCENTAGE
                                                        .SetCellStyle(row, col, NumberStyle)
                                                    Case Else
                                                        .SetCellStyle(row, col, CellStyle)
                                                End Select
                                            Next
                                        End If
                                    Next

                                    ' Merging is allowed on columns 0 to 2 only, so equal letters
                                    ' and captions can join, while numbers stay in separate cells.
                                    For col = 0 To SubtotalLevel - 1
                                        .Cols(col).AllowMerging = True
                                    Next
                                    For col = 0 To .Cols.Count - 1
                                        .AutoSizeCol(col)
                                    Next
                                    ' Shows the outline with level 1 expanded, after the columns
                                    ' have been sized to their contents.
                                    .Tree.Show(1)

                                End If
                            End If
                        End If
                    End If

                End If
            End With

        Catch ex As Exception

        End Try

    End Sub

End Class
