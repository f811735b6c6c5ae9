' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.108.vb.

Imports C1.Win.C1Ribbon
Imports PowerPanels.Repositories
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView.Common
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports C1.Win.C1FlexGrid

Partial Public Class PowerWindow

    ''' <summary>
    ''' Applies one border change from the drop-down to the style in Me.CellStyle. It then
    ''' re-derives every toggle's checked state from that style and writes the style back through
    ''' the CellStyle property. Exceptions are swallowed, and nothing happens while
    ''' mvarStyleFieldChanged or mvarFirstPass is set.
    ''' </summary>
    Private Sub OnBroderStyleChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyStyle As CellStyle
        If Not (mvarStyleFieldChanged OrElse mvarFirstPass) Then
            Try
                MyStyle = Me.CellStyle
                ' This exit comes before the toggles are cleared, so with no style they keep their
                ' previous state.
                If MyStyle Is Nothing Then
                    Exit Sub
                End If

                ' Everything is cleared first so that, after the update, only the toggles matching
                ' the style are checked, whatever was clicked. Clicking an already checked toggle
                ' therefore leaves it checked rather than off.
                Me.RBBorderDirectionBoth.Checked = False
                Me.RBBorderDirectionHorizontal.Checked = False
                Me.RBBorderDirectionVertical.Checked = False
                Me.RBBorderNone.Checked = False
                Me.RBBorderDotted.Checked = False
                Me.RBBorderDouble.Checked = False
                Me.RBBorderFillet.Checked = False
                Me.RBBorderFlat.Checked = False
                Me.RBBorderGroove.Checked = False
                Me.RBBorderInset.Checked = False
                Me.RBBorderRaised.Checked = False

                ' Only one property changes per call: the colour picker sets Border.Color,
                ' direction toggles set Border.Direction and style toggles set Border.Style. An
                ' unknown sender changes nothing.
                Select Case True
                    Case MySender Is Me.RCBBorderColor
                        MyStyle.Border.Color = Me.RCBBorderColor.Color
                    Case MySender Is Me.RBBorderDirectionBoth
                        MyStyle.Border.Direction = BorderDirEnum.Both
                    Case MySender Is Me.RBBorderDirectionHorizontal
                        MyStyle.Border.Direction = BorderDirEnum.Horizontal
                    Case MySender Is Me.RBBorderDirectionVertical
                        MyStyle.Border.Direction = BorderDirEnum.Vertical
                    Case MySender Is Me.RBBorderNone
                        MyStyle.Border.Style = BorderStyleEnum.None
                    Case MySender Is Me.RBBorderDotted
                        MyStyle.Border.Style = BorderStyleEnum.Dotted
                    Case MySender Is Me.RBBorderDouble
                        MyStyle.Border.Style = BorderStyleEnum.Double
                    Case MySender Is Me.RBBorderFillet
                        MyStyle.Border.Style = BorderStyleEnum.Fillet
                    Case MySender Is Me.RBBorderFlat
                        MyStyle.Border.Style = BorderStyleEnum.Flat
                    Case MySender Is Me.RBBorderGroove
                        MyStyle.Border.Style = BorderStyleEnum.Groove
                    Case MySender Is Me.RBBorderInset
                        MyStyle.Border.Style = BorderStyleEnum.Inset
                    Case MySender Is Me.RBBorderRaised
                        MyStyle.Border.Style = BorderStyleEnum.Raised
                End Select

                ' Each group is rebuilt from the style, not from the sender. For example, with
                ' Direction Horizontal and a click on Dotted, Horizontal and Dotted end up checked
                ' and the other nine toggles unchecked. A colour change simply restores the same
                ' two.
                Me.RBBorderDirectionBoth.Checked = (MyStyle.Border.Direction = BorderDirEnum.Both)
                Me.RBBorderDirectionHorizontal.Checked = (MyStyle.Border.Direction = BorderDirEnum.Horizontal)
                Me.RBBorderDirectionVertical.Checked = (MyStyle.Border.Direction = BorderDirEnum.Vertical)

                Me.RBBorderNone.Checked = (MyStyle.Border.Style = BorderStyleEnum.None)
                Me.RBBorderDotted.Checked = (MyStyle.Border.Style = BorderStyleEnum.Dotted)
                Me.RBBorderDouble.Checked = (MyStyle.Border.Style = BorderStyleEnum.Double)
                Me.RBBorderFillet.Checked = (MyStyle.Border.Style = BorderStyleEnum.Fillet)
                Me.RBBorderFlat.Checked = (MyStyle.Border.Style = BorderStyleEnum.Flat)
                Me.RBBorderGroove.Checked = (MyStyle.Border.Style = BorderStyleEnum.Groove)
                Me.RBBorderInset.Checked = (MyStyle.Border.Style = BorderStyleEnum.Inset)
                Me.RBBorderRaised.Checked = (MyStyle.Border.Style = BorderStyleEnum.Raised)

                ' The style is assigned back so that the property setter receives the changed
                ' style.
                Me.CellStyle = MyStyle
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
