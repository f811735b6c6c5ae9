' Turns the hatch name picked in cmbHatch into a C1Chart HatchStyleEnum value and stores it on one
' of two targets. It depends on state shared with the rest of the class. mvarFirstPass suppresses
' writes while the control is being set up, MyDef must already be loaded, and IsGraph chooses
' whether the pivot graph in MyGraph or the definition MyDef receives the value. Control runs
' through guard checks, then reads the selected item as an InputOption holding a String, then maps
' that string to an enum member with a Select Case. The handler returns nothing; its only effect
' is a single HatchStyle property assignment, and a name with no matching Case causes no write.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports PowerPanels.Repositories
Imports System.Data.SqlClient
Imports Lormetro.Client.net2
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid


Partial Public Class GraphStyleSource
    Inherits UserControl

    ''' <summary>
    ''' Applies the hatch pattern chosen in cmbHatch to one target: the pivot graph's chart area
    ''' when IsGraph is True, otherwise the style definition MyDef. Each item's Value must be a
    ''' String spelled exactly like a HatchStyleEnum member. A string that matches no Case falls
    ''' through the Select block and leaves the current hatch unchanged, so a new option in the list
    ''' needs a matching Case in both blocks.
    ''' </summary>
    Private Sub OnComboHatch(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' Typed view of MyGraph. It is assigned and read only inside the IsGraph branch, so on the
        ' definition path it stays Nothing and is never used.
        Dim oGraph As Cydalio.Win.OLAP.PivotGraph
        ' Holds the selected hatch name on the graph path only. Its value lives for one call and
        ' is not kept between selections.
        Dim strStyle As String
        ' Holds the selected hatch name on the definition path. It is a separate variable from
        ' strStyle, but it is read in the same way and checked against the same case list.
        Dim strStyle1 As String
        ' While mvarFirstPass is True every selection change is ignored, so setting or filling the
        ' combo during that pass writes nothing back to the graph or the definition.
        If mvarFirstPass Then Exit Sub
        ' MyDef is required even on the graph path, which never writes to it. With no definition
        ' loaded, no change is applied anywhere.
        If MyDef Is Nothing Then Exit Sub
        ' SelectedIndex is -1 when nothing is selected, and reading Items(-1) would throw, so a
        ' cleared selection changes nothing.
        If cmbHatch.SelectedIndex >= 0 Then
            ' The two targets are exclusive: a change goes to the graph or to MyDef, never to
            ' both.
            If IsGraph Then
                ' CType throws InvalidCastException if MyGraph holds something other than a
                ' PivotGraph. Only a Nothing reference reaches the check below and exits quietly.
                oGraph = CType(MyGraph, Cydalio.Win.OLAP.PivotGraph)
                ' Exiting here ends the whole handler. When MyGraph is Nothing and IsGraph is
                ' True, the change does not fall back to MyDef, so the selection is simply lost
                ' rather than redirected.
                If oGraph Is Nothing Then Exit Sub
                ' The selected item must be an InputOption whose Value is a String; DirectCast
                ' throws on any other type. A Nothing Value matches no Case and changes nothing.
                strStyle = DirectCast(CType(cmbHatch.Items(cmbHatch.SelectedIndex), C1.Win.C1InputPanel.InputOption).Value, String)
                ' Matching is equality of the whole string, not a prefix or contains test. Under
                ' the default Option Compare Binary it is also case-sensitive. Trace: an item
                ' whose Value is "Percent25" sets strStyle to "Percent25", hits Case "Percent25",
                ' and assigns HatchStyleEnum.Percent25 to the chart area. An item spelled
                ' "percent25" matches nothing and leaves the area as it was.
                Select Case strStyle
                    ' The case list mirrors the HatchStyleEnum member names one for one. Keep it
                    ' in step with the list in the definition branch below.
                    Case "None"
                        ' "None" is a real choice that writes HatchStyleEnum.None and so removes
                        ' any existing pattern. That differs from an unknown string, which writes
                        ' nothing and keeps whatever hatch was there before.
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.None
                    Case "BackwardDiagonal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.BackwardDiagonal
                    Case "Cross"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Cross
                    Case "DarkDownwardDiagonal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DarkDownwardDiagonal
                    Case "DarkHorizontal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DarkHorizontal
                    Case "DarkUpwardDiagonal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DarkUpwardDiagonal
                    Case "DarkVertical"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DarkVertical
                    Case "DashedDownwardDiagonal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DashedDownwardDiagonal
                    Case "DashedHorizontal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DashedHorizontal
                    Case "DashedUpwardDiagonal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DashedUpwardDiagonal
                    Case "DashedVertical"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DashedVertical
                    Case "DiagonalBrick"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DiagonalBrick
                    Case "Divot"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Divot
                    Case "DottedDiamond"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DottedDiamond
                    Case "DottedGrid"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DottedGrid
                    Case "ForwardDiagonal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.ForwardDiagonal
                    Case "Horizontal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Horizontal
                    Case "HorizontalBrick"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.HorizontalBrick
                    Case "LargeCheckerBoard"
                        ' The case names use the enum's own casing, for example the capital B in
                        ' "CheckerBoard". A list item spelled "LargeCheckerboard" would not reach
                        ' this line under a case-sensitive compare.
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LargeCheckerBoard
                    Case "LargeConfetti"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LargeConfetti
                    Case "LightDownwardDiagonal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LightDownwardDiagonal
                    Case "LightHorizontal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LightHorizontal
                    Case "LightUpwardDiagonal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LightUpwardDiagonal
                    Case "LightVertical"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LightVertical
                    Case "NarrowHorizontal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.NarrowHorizontal
                    Case "NarrowVertical"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.NarrowVertical
                    Case "OutlinedDiamond"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.OutlinedDiamond
                    Case "Percent05"
                        ' The percentage names carry a two-digit suffix, so the item Value must
                        ' read "Percent05" with the leading zero. "Percent5" matches no Case and
                        ' leaves the hatch unchanged.
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent05
                    Case "Percent10"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent10
                    Case "Percent20"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent20
                    Case "Percent25"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent25
                    Case "Percent30"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent30
                    Case "Percent40"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent40
                    Case "Percent50"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent50
                    Case "Percent60"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent60
                    Case "Percent70"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent70
                    Case "Percent75"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent75
                    Case "Percent80"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent80
                    Case "Percent90"
                        ' The percentage cases are not evenly spaced. Percent25 and Percent75 sit
                        ' between the tens, and there is no Percent15 or Percent35, so only the
                        ' twelve suffixes listed here can be applied.
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent90
                    Case "Plaid"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Plaid
                    Case "Shingle"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Shingle
                    Case "SmallCheckerBoard"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.SmallCheckerBoard
                    Case "SmallConfetti"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.SmallConfetti
                    Case "SmallGrid"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.SmallGrid
                    Case "SolidDiamond"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.SolidDiamond
                    Case "Sphere"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Sphere
                    Case "Trellis"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Trellis
                    Case "Vertical"
                        ' Because the test compares whole strings, "Vertical" catches only the
                        ' plain name. "DarkVertical", "DashedVertical", "LightVertical" and
                        ' "NarrowVertical" each need and have their own Case above.
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Vertical
                    Case "Wave"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Wave
                    Case "Weave"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Weave
                    Case "WideDownwardDiagonal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.WideDownwardDiagonal
                    Case "WideUpwardDiagonal"
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.WideUpwardDiagonal
                    Case "ZigZag"
                        ' This is the last of the 53 graph cases. After End Select the branch
                        ' ends, and the style property assignment is the only action taken; no
                        ' redraw or refresh call is made in this handler.
                        oGraph.ChartArea.Style.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.ZigZag
                End Select
            Else
                ' Same read as on the graph path, with the same rules: the item must be an
                ' InputOption holding a String Value.
                strStyle1 = DirectCast(CType(cmbHatch.Items(cmbHatch.SelectedIndex), C1.Win.C1InputPanel.InputOption).Value, String)
                ' Only the definition's HatchStyle is assigned here; no graph is touched on this
                ' path.
                Select Case strStyle1
                    ' This is the first of the 53 definition cases. They use the same names in the
                    ' same order as the graph branch, so one combo list serves both targets and
                    ' any string accepted on one path is accepted on the other.
                    Case "None"
                        ' No null test is needed before writing MyDef, because the guard at the
                        ' top of the handler has already exited when MyDef is Nothing. Reaching
                        ' this line therefore implies a loaded definition.
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.None
                    Case "BackwardDiagonal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.BackwardDiagonal
                    Case "Cross"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Cross
                    Case "DarkDownwardDiagonal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DarkDownwardDiagonal
                    Case "DarkHorizontal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DarkHorizontal
                    Case "DarkUpwardDiagonal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DarkUpwardDiagonal
                    Case "DarkVertical"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DarkVertical
                    Case "DashedDownwardDiagonal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DashedDownwardDiagonal
                    Case "DashedHorizontal"
                        ' Each Case writes the enum member whose name equals the matched string.
                        ' The mapping is one to one, so a selection always stores exactly the
                        ' member it names and never a neighbouring style.
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DashedHorizontal
                    Case "DashedUpwardDiagonal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DashedUpwardDiagonal
                    Case "DashedVertical"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DashedVertical
                    Case "DiagonalBrick"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DiagonalBrick
                    Case "Divot"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Divot
                    Case "DottedDiamond"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DottedDiamond
                    Case "DottedGrid"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.DottedGrid
                    Case "ForwardDiagonal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.ForwardDiagonal
                    Case "Horizontal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Horizontal
                    Case "HorizontalBrick"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.HorizontalBrick
                    Case "LargeCheckerBoard"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LargeCheckerBoard
                    Case "LargeConfetti"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LargeConfetti
                    Case "LightDownwardDiagonal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LightDownwardDiagonal
                    Case "LightHorizontal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LightHorizontal
                    Case "LightUpwardDiagonal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LightUpwardDiagonal
                    Case "LightVertical"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.LightVertical
                    Case "NarrowHorizontal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.NarrowHorizontal
                    Case "NarrowVertical"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.NarrowVertical
                    Case "OutlinedDiamond"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.OutlinedDiamond
                    Case "Percent05"
                        ' As on the graph path, the definition accepts only the zero-padded
                        ' "Percent05" and not "Percent5". Any new percentage option added to the
                        ' combo must follow the same two-digit spelling in both Select blocks.
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent05
                    Case "Percent10"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent10
                    Case "Percent20"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent20
                    Case "Percent25"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent25
                    Case "Percent30"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent30
                    Case "Percent40"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent40
                    Case "Percent50"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent50
                    Case "Percent60"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent60
                    Case "Percent70"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent70
                    Case "Percent75"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent75
                    Case "Percent80"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent80
                    Case "Percent90"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Percent90
                    Case "Plaid"
                        ' A name is honoured only if it appears here and in the graph block. An
                        ' entry added to just one block would work when IsGraph has one value and
                        ' silently do nothing when it has the other.
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Plaid
                    Case "Shingle"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Shingle
                    Case "SmallCheckerBoard"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.SmallCheckerBoard
                    Case "SmallConfetti"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.SmallConfetti
                    Case "SmallGrid"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.SmallGrid
                    Case "SolidDiamond"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.SolidDiamond
                    Case "Sphere"
                        ' Each assignment replaces the previous HatchStyle outright. Picking
                        ' "Sphere" and then "Trellis" leaves MyDef.HatchStyle as Trellis, with no
                        ' record of the earlier choice.
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Sphere
                    Case "Trellis"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Trellis
                    Case "Vertical"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Vertical
                    Case "Wave"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Wave
                    Case "Weave"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.Weave
                    Case "WideDownwardDiagonal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.WideDownwardDiagonal
                    Case "WideUpwardDiagonal"
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.WideUpwardDiagonal
                    Case "ZigZag"
                        ' This is the final definition case. When the string matches nothing,
                        ' including a Nothing Value, control passes through End Select with
                        ' MyDef.HatchStyle exactly as it was before the selection changed.
                        MyDef.HatchStyle = C1.Win.C1Chart.HatchStyleEnum.ZigZag
                End Select
            End If
        End If
    End Sub
End Class
