' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.80.vb.

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1SuperTooltip
Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.C1Excel.XLTokenConsts
Imports C1.C1Excel.XLCFTokens
Imports System.Data.OleDb
Imports Cydalio.Solutions.SQLEngine
Imports PowerPanels.Repositories
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Win.Common.Reporting
Imports Cydalio.Win.Core
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.BIAnalysis
Imports Cydalio.Win.Connection.TableUtilities
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.TableUtilities
Imports Cydalio.ReportingServices
Imports Cydalio.Solutions
Imports Cydalio.Solutions.BIAnalysis
Imports Cydalio.Solutions.BIAnalysis.Segmentation
Imports Cydalio.Solutions.BIAnalysis.RCBAnalysis
Imports Cydalio.Solutions.BIAnalysis.Favorites
Imports Cydalio.Solutions.BIAnalysis.Models
Imports Cydalio.Solutions.BIAnalysis.Clustering
Imports Cydalio.Solutions.DistributionAnalysis
Imports Cydalio.Solutions.AdvancedGraphs
Imports Cydalio.Solutions.DiscoveryAnalysis
Imports Cydalio.Win.Common.ImageLists
Imports Cydalio.Win.Common.Images
Imports Cydalio.Win.OlapServer
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class PowerWindow

    ''' <summary>
    ''' Handles clicks from three kinds of sender. RCBQuadrantColor writes its color into the
    ''' graph's first color for a region, and RCBQuadrantColor2 writes into the second color. Any
    ''' other QuadrantColors-tagged RibbonButton loads both colors of its region back into the two
    ''' pickers. Tag values 0 to 4 map to the first, second, third and fourth quadrants and then the
    ''' center.
    ''' </summary>
    Private Sub OnQuadrantMenuClick(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyColorButton As RibbonButton
        Dim MyColor2Button As RibbonButton
        Dim MyButton As RibbonButton
        Dim MyGraph As Cydalio.BIAnalysis.RankStability.RankQuadrantGraph
        Dim Index As Integer

        ' The sparkline menu builders set mvarStyleFieldChanged to True while they change ribbon
        ' controls, so any click events raised during that time do nothing here.
        If mvarStyleFieldChanged Then Exit Sub

        If MySender Is Nothing Then Exit Sub

        ' This is Nothing when no report sheet is selected, and the handler then stops before
        ' touching any picker.
        MyGraph = RankQuadrantGraph

        If MyGraph Is Nothing Then Exit Sub

        ' In Select Case True only the first matching Case runs, so the two picker controls are
        ' checked before the generic button branch.
        Select Case True
            Case MySender Is RCBQuadrantColor
                ' The region to edit comes from the item selected in the RCBQuadrantColors
                ' gallery, not from the sender.
                MyColorButton = CType(RCBQuadrantColors.SelectedItem, RibbonButton)

                ' GetType compares exact types, so a Tag holding a plain Integer is rejected and
                ' only a boxed QuadrantColors value gets through.
                If MyColorButton Is Nothing Then
                    Exit Sub
                ElseIf MyColorButton.Tag Is Nothing Then
                    Exit Sub
                ElseIf MyColorButton.Tag.GetType IsNot GetType(QuadrantColors) Then
                    Exit Sub
                End If

                ' CInt unboxes the enum to its underlying number; for example, a tag whose value
                ' is 2 gives Index 2 and sets ThirdQuadrantColor.
                Index = CInt(MyColorButton.Tag)

                Select Case Index
                    Case 0
                        MyGraph.FirstQuadrantColor = RCBQuadrantColor.Color
                    Case 1
                        MyGraph.SecondQuadrantColor = RCBQuadrantColor.Color
                    Case 2
                        MyGraph.ThirdQuadrantColor = RCBQuadrantColor.Color
                    Case 3
                        MyGraph.FourthQuadrantColor = RCBQuadrantColor.Color
                    Case 4
                        MyGraph.CenterColor = RCBQuadrantColor.Color
                    ' An index outside 0 to 4 leaves the graph unchanged.
                    Case Else
                End Select

            Case MySender Is RCBQuadrantColor2
                ' The second picker reads the same RCBQuadrantColors gallery, so both pickers
                ' always edit the region selected there.
                MyColor2Button = CType(RCBQuadrantColors.SelectedItem, RibbonButton)

                If MyColor2Button Is Nothing Then
                    Exit Sub
                ElseIf MyColor2Button.Tag Is Nothing Then
                    Exit Sub
                ElseIf MyColor2Button.Tag.GetType IsNot GetType(QuadrantColors) Then
                    Exit Sub
                End If

                Index = CInt(MyColor2Button.Tag)

                Select Case Index
                    Case 0
                        MyGraph.FirstQuadrantColor2 = RCBQuadrantColor2.Color
                    Case 1
                        MyGraph.SecondQuadrantColor2 = RCBQuadrantColor2.Color
                    Case 2
                        MyGraph.ThirdQuadrantColor2 = RCBQuadrantColor2.Color
                    Case 3
                        MyGraph.FourthQuadrantColor2 = RCBQuadrantColor2.Color
                    Case 4
                        MyGraph.CenterColor2 = RCBQuadrantColor2.Color
                    Case Else
                End Select

            Case Else
                ' TryCast turns senders that are not ribbon buttons into Nothing, so they exit
                ' quietly.
                MyButton = TryCast(MySender, RibbonButton)

                If MyButton Is Nothing Then
                    Exit Sub
                ElseIf MyButton.Tag Is Nothing Then
                    Exit Sub
                ElseIf MyButton.Tag.GetType IsNot GetType(QuadrantColors) Then
                    Exit Sub
                End If

                Index = CInt(MyButton.Tag)

                ' This branch only copies the graph's stored colors into the pickers to show the
                ' chosen region. Writing back to the graph happens only through the two picker
                ' branches above.
                Select Case Index
                    Case 0
                        RCBQuadrantColor.Color = MyGraph.FirstQuadrantColor
                        RCBQuadrantColor2.Color = MyGraph.FirstQuadrantColor2
                    Case 1
                        RCBQuadrantColor.Color = MyGraph.SecondQuadrantColor
                        RCBQuadrantColor2.Color = MyGraph.SecondQuadrantColor2
                    Case 2
                        RCBQuadrantColor.Color = MyGraph.ThirdQuadrantColor
                        RCBQuadrantColor2.Color = MyGraph.ThirdQuadrantColor2
                    Case 3
                        RCBQuadrantColor.Color = MyGraph.FourthQuadrantColor
                        RCBQuadrantColor2.Color = MyGraph.FourthQuadrantColor2
                    Case 4
                        RCBQuadrantColor.Color = MyGraph.CenterColor
                        RCBQuadrantColor2.Color = MyGraph.CenterColor2
                    ' An out-of-range index leaves both pickers showing their previous colors.
                    Case Else
                End Select
        End Select
    End Sub

End Class
