' Turns the ribbon's vertical and horizontal alignment toggles into one combined TextAlign value
' on the selected FlexGrid cell style. The alignment handler gets the style from GetSelectedStyle
' and fills any toggle group with nothing checked from the style's own StringFormat. It then maps
' the checked vertical and horizontal pair onto one of nine TextAlignEnum values and passes the
' style to ApplyStyleIfNeeded. A second routine takes a selected style and branches on its name.
Imports C1.Win.C1Ribbon

Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Solutions
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Report
Imports C1.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1FlexGridPrinter
Imports System.DirectoryServices
Imports PowerPanels
Imports PowerPanels.Repositories

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, ISegmentationControlEvents, IStatusBar, IRankTrendTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IPivotGraph3DEvents, IPivotGraphEvents, ISmartPanel, IExplorers, ILicense, IExecuteDocuments, ICurrentObjects, IImageList, ISuperToolTip, ILocalization, IColorSchema



    Private Sub OnRTBAlignment(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' If either flag is set, the handler returns before it reads or changes any style.
        If Me.mvarStyleFieldChanged Then Exit Sub
        If Me.mvarFirstPass Then Exit Sub

        Try
            Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = Me.GetSelectedStyle
            If MyStyle Is Nothing Then Exit Sub

            With MyStyle

                ' If no vertical toggle is checked, the group is seeded from the style's
                ' LineAlignment so that the mapping below has a row to choose. For example,
                ' LineAlignment Center checks only RTBMiddle.
                If Not (Me.RTBTop.Checked OrElse Me.RTBMiddle.Checked OrElse Me.RTBBottom.Checked) Then
                    Me.RTBTop.Checked = (.StringFormat.LineAlignment = System.Drawing.StringAlignment.Near)
                    Me.RTBMiddle.Checked = (.StringFormat.LineAlignment = System.Drawing.StringAlignment.Center)
                    Me.RTBBottom.Checked = (.StringFormat.LineAlignment = System.Drawing.StringAlignment.Far)
                End If

                ' The horizontal group is seeded the same way from StringFormat.Alignment, so Far
                ' checks only RTBFar.
                If Not (Me.RTBNear.Checked OrElse Me.RTBCenter.Checked OrElse Me.RTBFar.Checked) Then
                    Me.RTBNear.Checked = (.StringFormat.Alignment = System.Drawing.StringAlignment.Near)
                    Me.RTBCenter.Checked = (.StringFormat.Alignment = System.Drawing.StringAlignment.Center)
                    Me.RTBFar.Checked = (.StringFormat.Alignment = System.Drawing.StringAlignment.Far)
                End If

                ' The vertical toggle picks the row and the horizontal toggle picks the column, so
                ' Middle with Far gives RightCenter. If more than one toggle in a group is
                ' checked, the first in Top/Middle/Bottom or Near/Center/Far order wins. If a
                ' group is still empty, TextAlign keeps its value.
                If Me.RTBTop.Checked Then

                    If Me.RTBNear.Checked Then
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                    ElseIf Me.RTBCenter.Checked Then
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
                    ElseIf Me.RTBFar.Checked Then
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightTop
                    End If

                ElseIf Me.RTBMiddle.Checked Then

                    If Me.RTBNear.Checked Then
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    ElseIf Me.RTBCenter.Checked Then
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    ElseIf Me.RTBFar.Checked Then
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    End If

                ElseIf Me.RTBBottom.Checked Then

                    If Me.RTBNear.Checked Then
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
                    ElseIf Me.RTBCenter.Checked Then
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
                    ElseIf Me.RTBFar.Checked Then
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
                    End If

                End If

            End With

            ' Any exception from the lookup, the toggles or this call is caught and discarded.
            ApplyStyleIfNeeded(MyStyle)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub OnSelectedStyle(ByVal MyStyle As C1.Win.C1FlexGrid.CellStyle)

        ' A Nothing style returns here before its Name is read.
        If MyStyle Is Nothing Then Exit Sub

        Select Case True
            Case MyStyle.Name.Equals("ExceptionMin")
            Case MyStyle.Name.Equals("ExceptionMax")
            Case MyStyle.Name.Equals("SegmentStyle")
        End Select

    End Sub

End Class
