' Left out (README): a second graph style explorer (GraphStyleSource is the built one, in GraphStylesExplorer): nothing that builds creates it.
Option Explicit On

Imports C1.Win.C1InputPanel
Imports C1.Win.C1Chart
Imports Cydalio.Connection
Imports Cydalio.Connection.DataProvider
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection

Partial Public Class GraphStyleSource2
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handles a change of selection in cboHatch. It reads the Text of the chosen InputOption and
    ''' matches it against the literal hatch names below, then writes the matching HatchStyleEnum
    ''' member to one of two targets: the pivot graph's series list style, or Me.Style. The sender
    ''' and EventArgs parameters give it the usual event-handler shape, but the body never reads
    ''' either argument.
    ''' </summary>
    Private Sub OnComboHatch(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Only assigned and used in the pivot branch; in the other branch it stays Nothing.
        Dim pvtGraph As PivotGraph
        ' Holds the display text of the selected combo item. The mapping goes by this text, not by
        ' the item's position, so reordering the combo items does not change which hatch a given
        ' entry applies.
        Dim strHatch As String

        ' While mvarFirstPass is True, the handler returns before touching any style. Setting the
        ' combo's selection from code during that phase therefore writes nothing back to the graph
        ' or to Me.Style.
        If mvarFirstPass Then Exit Sub
        ' Checked before the branch, so a Nothing Style stops the pivot path too, even though that
        ' path never writes to Me.Style.
        If Me.Style Is Nothing Then Exit Sub
        ' A negative SelectedIndex means no item is chosen. The index is used below to fetch an
        ' item from Items, so the method stops here instead.
        If Me.cboHatch.SelectedIndex < 0 Then Exit Sub

        ' Chooses the target of the write: a pivot graph gets the hatch on its series list style,
        ' and any other case gets it on Me.Style.
        If Me.IsPivotGraph Then
            ' CType returns Nothing when Graph is Nothing, which the next line catches. A
            ' non-Nothing Graph that is not a PivotGraph would raise InvalidCastException here
            ' rather than fall through to the other branch.
            pvtGraph = CType(Me.Graph, PivotGraph)
            ' Covers a pivot-graph flag that is set while no graph object is attached; the method
            ' ends without changing anything.
            If pvtGraph Is Nothing Then Exit Sub
            ' Each combo item must be an InputOption for this cast to succeed. Only its Text is
            ' used, and that text must match one of the case labels exactly.
            strHatch = CType(Me.cboHatch.Items(Me.cboHatch.SelectedIndex), InputOption).Text
            ' No Option Compare appears in the file, so Binary comparison applies and matching is
            ' case-sensitive. For example, "Percent25" selects HatchStyleEnum.Percent25, but
            ' "percent25" or "Percent25 " matches no label, and with no Case Else the style is
            ' then left unchanged.
            Select Case strHatch
                ' "None" sets the hatch to HatchStyleEnum.None, which removes any hatch set by an
                ' earlier selection.
                Case "None"
                    ' Every case calls SeriesStyle() again and assigns HatchStyle on whatever that
                    ' call returns. The pivot graph is reached only through this call, never
                    ' through Me.Style.
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.None
                Case "BackwardDiagonal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.BackwardDiagonal
                Case "Cross"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Cross
                Case "DarkDownwardDiagonal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DarkDownwardDiagonal
                Case "DarkHorizontal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DarkHorizontal
                Case "DarkUpwardDiagonal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DarkUpwardDiagonal
                Case "DarkVertical"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DarkVertical
                Case "DashedDownwardDiagonal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DashedDownwardDiagonal
                Case "DashedHorizontal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DashedHorizontal
                Case "DashedUpwardDiagonal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DashedUpwardDiagonal
                Case "DashedVertical"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DashedVertical
                Case "DiagonalBrick"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DiagonalBrick
                Case "Divot"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Divot
                Case "DottedDiamond"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DottedDiamond
                Case "DottedGrid"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.DottedGrid
                Case "ForwardDiagonal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.ForwardDiagonal
                Case "Horizontal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Horizontal
                Case "HorizontalBrick"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.HorizontalBrick
                Case "LargeCheckerBoard"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.LargeCheckerBoard
                Case "LargeConfetti"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.LargeConfetti
                Case "LightDownwardDiagonal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.LightDownwardDiagonal
                Case "LightHorizontal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.LightHorizontal
                Case "LightUpwardDiagonal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.LightUpwardDiagonal
                Case "LightVertical"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.LightVertical
                Case "NarrowHorizontal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.NarrowHorizontal
                Case "NarrowVertical"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.NarrowVertical
                Case "OutlinedDiamond"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.OutlinedDiamond
                ' The Percent labels keep their zero-padded form, so the text "Percent05" maps to
                ' HatchStyleEnum.Percent05; "Percent5" matches nothing and leaves the hatch as it
                ' was.
                Case "Percent05"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent05
                Case "Percent10"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent10
                Case "Percent20"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent20
                Case "Percent25"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent25
                Case "Percent30"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent30
                Case "Percent40"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent40
                Case "Percent50"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent50
                Case "Percent60"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent60
                Case "Percent70"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent70
                Case "Percent75"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent75
                Case "Percent80"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent80
                Case "Percent90"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Percent90
                Case "Plaid"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Plaid
                Case "Shingle"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Shingle
                ' Each label in this list differs from its enum member only by the
                ' "HatchStyleEnum." prefix. For example, the text "SmallCheckerBoard" maps to
                ' HatchStyleEnum.SmallCheckerBoard.
                Case "SmallCheckerBoard"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.SmallCheckerBoard
                Case "SmallConfetti"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.SmallConfetti
                Case "SmallGrid"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.SmallGrid
                Case "SolidDiamond"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.SolidDiamond
                Case "Sphere"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Sphere
                Case "Trellis"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Trellis
                Case "Vertical"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Vertical
                Case "Wave"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Wave
                Case "Weave"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.Weave
                Case "WideDownwardDiagonal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.WideDownwardDiagonal
                Case "WideUpwardDiagonal"
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.WideUpwardDiagonal
                Case "ZigZag"
                    ' Last label. Any text not listed above reaches End Select with no assignment,
                    ' so the series keeps its previous hatch.
                    pvtGraph.SeriesList.SeriesStyle().HatchStyle = HatchStyleEnum.ZigZag
            End Select
        Else
            ' Repeats the read from the pivot branch. It has the same requirements: the item must
            ' be an InputOption, and its Text must match a label exactly.
            strHatch = CType(Me.cboHatch.Items(Me.cboHatch.SelectedIndex), InputOption).Text
            ' Holds the same labels in the same spelling as the pivot branch, so one combo entry
            ' gives the same hatch on either target. A name added to or renamed in only one list
            ' would make that entry behave differently depending on IsPivotGraph.
            Select Case strHatch
                Case "None"
                    ' In this branch every case writes straight to Me.Style.HatchStyle, which the
                    ' earlier guard has confirmed is not Nothing; no graph object is used here.
                    Me.Style.HatchStyle = HatchStyleEnum.None
                Case "BackwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.BackwardDiagonal
                Case "Cross"
                    Me.Style.HatchStyle = HatchStyleEnum.Cross
                Case "DarkDownwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.DarkDownwardDiagonal
                Case "DarkHorizontal"
                    Me.Style.HatchStyle = HatchStyleEnum.DarkHorizontal
                Case "DarkUpwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.DarkUpwardDiagonal
                Case "DarkVertical"
                    Me.Style.HatchStyle = HatchStyleEnum.DarkVertical
                Case "DashedDownwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.DashedDownwardDiagonal
                Case "DashedHorizontal"
                    Me.Style.HatchStyle = HatchStyleEnum.DashedHorizontal
                Case "DashedUpwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.DashedUpwardDiagonal
                Case "DashedVertical"
                    Me.Style.HatchStyle = HatchStyleEnum.DashedVertical
                Case "DiagonalBrick"
                    Me.Style.HatchStyle = HatchStyleEnum.DiagonalBrick
                Case "Divot"
                    Me.Style.HatchStyle = HatchStyleEnum.Divot
                Case "DottedDiamond"
                    Me.Style.HatchStyle = HatchStyleEnum.DottedDiamond
                Case "DottedGrid"
                    Me.Style.HatchStyle = HatchStyleEnum.DottedGrid
                Case "ForwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.ForwardDiagonal
                Case "Horizontal"
                    Me.Style.HatchStyle = HatchStyleEnum.Horizontal
                Case "HorizontalBrick"
                    Me.Style.HatchStyle = HatchStyleEnum.HorizontalBrick
                Case "LargeCheckerBoard"
                    Me.Style.HatchStyle = HatchStyleEnum.LargeCheckerBoard
                Case "LargeConfetti"
                    Me.Style.HatchStyle = HatchStyleEnum.LargeConfetti
                Case "LightDownwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.LightDownwardDiagonal
                Case "LightHorizontal"
                    Me.Style.HatchStyle = HatchStyleEnum.LightHorizontal
                Case "LightUpwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.LightUpwardDiagonal
                Case "LightVertical"
                    Me.Style.HatchStyle = HatchStyleEnum.LightVertical
                Case "NarrowHorizontal"
                    Me.Style.HatchStyle = HatchStyleEnum.NarrowHorizontal
                Case "NarrowVertical"
                    Me.Style.HatchStyle = HatchStyleEnum.NarrowVertical
                Case "OutlinedDiamond"
                    Me.Style.HatchStyle = HatchStyleEnum.OutlinedDiamond
                ' Worked example: a selected item with Text "Percent05" lands here and sets
                ' Me.Style.HatchStyle to HatchStyleEnum.Percent05.
                Case "Percent05"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent05
                Case "Percent10"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent10
                Case "Percent20"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent20
                Case "Percent25"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent25
                Case "Percent30"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent30
                Case "Percent40"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent40
                Case "Percent50"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent50
                Case "Percent60"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent60
                Case "Percent70"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent70
                Case "Percent75"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent75
                Case "Percent80"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent80
                Case "Percent90"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent90
                Case "Plaid"
                    Me.Style.HatchStyle = HatchStyleEnum.Plaid
                Case "Shingle"
                    Me.Style.HatchStyle = HatchStyleEnum.Shingle
                Case "SmallCheckerBoard"
                    Me.Style.HatchStyle = HatchStyleEnum.SmallCheckerBoard
                Case "SmallConfetti"
                    Me.Style.HatchStyle = HatchStyleEnum.SmallConfetti
                Case "SmallGrid"
                    Me.Style.HatchStyle = HatchStyleEnum.SmallGrid
                Case "SolidDiamond"
                    Me.Style.HatchStyle = HatchStyleEnum.SolidDiamond
                Case "Sphere"
                    Me.Style.HatchStyle = HatchStyleEnum.Sphere
                Case "Trellis"
                    Me.Style.HatchStyle = HatchStyleEnum.Trellis
                Case "Vertical"
                    Me.Style.HatchStyle = HatchStyleEnum.Vertical
                Case "Wave"
                    Me.Style.HatchStyle = HatchStyleEnum.Wave
                Case "Weave"
                    Me.Style.HatchStyle = HatchStyleEnum.Weave
                Case "WideDownwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.WideDownwardDiagonal
                Case "WideUpwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.WideUpwardDiagonal
                ' Final label in this branch. As in the pivot branch, text outside the list leaves
                ' Me.Style.HatchStyle untouched, because the Select has no default case.
                Case "ZigZag"
                    Me.Style.HatchStyle = HatchStyleEnum.ZigZag
            End Select
        End If

    End Sub
End Class
