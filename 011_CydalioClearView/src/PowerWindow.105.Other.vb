' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.105.vb.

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

    Private Sub OnRTBTextEffects(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' While either flag is set the handler does nothing. Toggles changed at those times leave
        ' the style as it is, and neither flag is changed here.
        If Me.mvarStyleFieldChanged Then Exit Sub
        If Me.mvarFirstPass Then Exit Sub

        Try
            Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = Me.GetSelectedStyle
            ' With no selected style the toggles keep their old checked state, because this exit
            ' comes before the group is updated.
            If MyStyle Is Nothing Then Exit Sub

            ' Select Case True runs the first branch whose test is true. An unrecognised sender
            ' falls back to None, so after this block exactly one toggle is checked.
            Select Case True
                Case MySender Is Me.mtbRTBTextEffectNone
                    Me.mtbRTBTextEffectNone.Checked = True
                    Me.mtbRTBTextEffectItalics.Checked = False
                    Me.mtbRTBTextEffectBold.Checked = False
                Case MySender Is Me.mtbRTBTextEffectItalics
                    Me.mtbRTBTextEffectNone.Checked = False
                    Me.mtbRTBTextEffectItalics.Checked = True
                    Me.mtbRTBTextEffectBold.Checked = False
                Case MySender Is Me.mtbRTBTextEffectBold
                    Me.mtbRTBTextEffectNone.Checked = False
                    Me.mtbRTBTextEffectItalics.Checked = False
                    Me.mtbRTBTextEffectBold.Checked = True
                Case Else
                    Me.mtbRTBTextEffectNone.Checked = True
                    Me.mtbRTBTextEffectItalics.Checked = False
                    Me.mtbRTBTextEffectBold.Checked = False
            End Select

            With MyStyle

                ' The mapping goes by the checked state set above, not by the sender: None gives
                ' Flat, Italics gives Inset and Bold gives Raised. For example, a click on the
                ' Bold item leaves only it checked and sets TextEffect to Raised. The Case Else
                ' branch runs only if none of the three reads as checked.
                Select Case True
                    Case Me.mtbRTBTextEffectNone.Checked
                        ' The current value is compared first, so an unchanged effect is not
                        ' assigned again.
                        If Not .TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat Then
                            .TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat
                        End If
                    Case Me.mtbRTBTextEffectItalics.Checked
                        If Not .TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Inset Then
                            .TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Inset
                        End If
                    Case Me.mtbRTBTextEffectBold.Checked
                        If Not .TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Raised Then
                            .TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Raised
                        End If
                    Case Else
                        If Not .TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat Then
                            .TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat
                        End If
                End Select

            End With

            ApplyStyleIfNeeded(MyStyle)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The fore-colour and back-colour buttons share this handler, and the sender decides which
    ''' property of the selected style takes that button's SelectedColor. Any other sender changes
    ''' no property, yet the style still goes to ApplyStyleIfNeeded.
    ''' </summary>
    Private Sub OnRBForeColorChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

        If Me.mvarStyleFieldChanged Then Exit Sub
        If Me.mvarFirstPass Then Exit Sub

        Try
            Dim MyStyle As C1.Win.C1FlexGrid.CellStyle = Me.GetSelectedStyle
            If MyStyle Is Nothing Then Exit Sub

            With MyStyle

                Select Case True
                    Case MySender Is Me.mbtnRBForeColor
                        .ForeColor = Me.mbtnRBForeColor.SelectedColor
                    Case MySender Is Me.mbtnRBBackColor
                        .BackColor = Me.mbtnRBBackColor.SelectedColor
                End Select

            End With

            ' Handles the three text-effect toggles as one exclusive group. The sender becomes the
            ' only checked item, that item's effect is set on the selected cell style, and the
            ' style goes to ApplyStyleIfNeeded. Any exception inside the Try is swallowed.
            ApplyStyleIfNeeded(MyStyle)

        Catch ex As Exception
        End Try

    End Sub

End Class
