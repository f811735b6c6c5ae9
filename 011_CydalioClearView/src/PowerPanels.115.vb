' Applies ribbon border edits to the grid cell style returned by SelectedStyle, and declares the
' docked explorer panes and image lists the form holds. One shared handler receives events from
' the border colour picker and the eleven border radio buttons. It changes one border property on
' the style, then resets every radio button from the style's resulting direction and line style,
' and passes the edited style on to OnPivotTableStyleChanged. While either mvarStyleFieldChanged
' or mvarFirstPass is true, the handler returns before touching the style or the buttons.
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Solutions.ClearView
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

    ''' <summary>
    ''' Select Case True picks a branch by comparing the sender's reference with each control. A
    ''' sender that matches none of them edits nothing, but the buttons are still resynchronised and
    ''' the style is still passed on.
    ''' </summary>
    Private Sub OnBroderStyleChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If mvarStyleFieldChanged Then Exit Sub
        If mvarFirstPass Then Exit Sub
        Try
            Dim myStyle As C1.Win.C1FlexGrid.CellStyle = SelectedStyle
            ' With no selected style there is nothing to edit, so the handler exits before any
            ' button is cleared.
            If myStyle Is Nothing Then Exit Sub

            ' All buttons are cleared here and set again below from the style. One button in each
            ' group ends checked when the style holds a listed value; any other value leaves that
            ' whole group unchecked.
            RBBorderDirectionBoth.Checked = False
            RBBorderDirectionHorizontal.Checked = False
            RBBorderDirectionVertical.Checked = False
            RBBorderNone.Checked = False
            RBBorderDotted.Checked = False
            RBBorderDouble.Checked = False
            RBBorderFillet.Checked = False
            RBBorderFlat.Checked = False
            RBBorderGroove.Checked = False
            RBBorderInset.Checked = False
            RBBorderRaised.Checked = False

            Select Case True

                ' A colour change leaves direction and line style alone, so the resync below just
                ' shows their existing values.
                Case MySender Is RCBBorderColor
                    myStyle.Border.Color = RCBBorderColor.Color

                ' Direction and line style are separate properties. For example, choosing
                ' Horizontal on a Dotted border keeps Dotted, and afterwards both Horizontal and
                ' Dotted are checked.
                Case MySender Is RBBorderDirectionBoth
                    myStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both

                Case MySender Is RBBorderDirectionHorizontal
                    myStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal

                Case MySender Is RBBorderDirectionVertical
                    myStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Vertical

                Case MySender Is RBBorderNone
                    myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.None

                Case MySender Is RBBorderDotted
                    myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Dotted

                Case MySender Is RBBorderDouble
                    myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Double

                Case MySender Is RBBorderFillet
                    myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet

                Case MySender Is RBBorderFlat
                    myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat

                Case MySender Is RBBorderGroove
                    myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Groove

                Case MySender Is RBBorderInset
                    myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Inset

                Case MySender Is RBBorderRaised
                    myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Raised

            End Select

            ' Checked state is read back from the style, not taken from the sender, so the buttons
            ' show what the style actually holds after the edit.
            RBBorderDirectionBoth.Checked = (myStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both)
            RBBorderDirectionHorizontal.Checked = (myStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal)
            RBBorderDirectionVertical.Checked = (myStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Vertical)
            RBBorderNone.Checked = (myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.None)
            RBBorderDotted.Checked = (myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Dotted)
            RBBorderDouble.Checked = (myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Double)
            RBBorderFillet.Checked = (myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet)
            RBBorderFlat.Checked = (myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat)
            RBBorderGroove.Checked = (myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Groove)
            RBBorderInset.Checked = (myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Inset)
            RBBorderRaised.Checked = (myStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Raised)

            ' This runs for every sender that reaches this point, including the colour picker.
            OnPivotTableStyleChanged(myStyle)
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' WithEvents lets the form handle the events these explorer panes raise through Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents mvarCubeObjectsExplorer As CubeObjectsExplorer
    Private WithEvents mvarFilterExplorer As FilterExplorer
    Private WithEvents mvarConditionalExplorer As ConditionalExplorer
    Private WithEvents mvarSegmentationExplorer As SegmentationExplorer
    Private WithEvents mvarDistributionExplorer As DistributionExplorer
    Private WithEvents mvarCommentExplorer As CommentExplorer
    Private WithEvents mvarGraph2DStylesExplorer As GraphStylesExplorer
    Private WithEvents mvarGraph3DStylesExplorer As Graph3DStylesExplorer
    Private WithEvents mvarRankTrendExplorer As RankTrendExplorer
    Private WithEvents mvarSnapshotExplorer As SnapshotExplorer
    Private WithEvents DCStartPage As DockStartPage

    Private WithEvents mvarImageList32 As ImageList
    Private WithEvents mvarImageList16 As ImageList
    Private WithEvents mvarImageList24 As ImageList

End Class
