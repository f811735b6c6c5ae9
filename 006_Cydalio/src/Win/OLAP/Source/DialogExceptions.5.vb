Imports System.Drawing.Printing
Imports System.Windows.Forms

Imports C1.Win.C1Command
Imports C1.Win.C1Input

Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Olap.Data


Namespace Win.OLAP.Source
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema


    ' Class member variables

    ' Class methods


    ' Class properties


    ' Metodos de control de eventos


    Private Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' Close the dialog and return "Cancel" return value

        mvarDialogOk = False

        Me.Close()

    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ' Metodos






    Private Sub OnLabelSelectMaximumFontHeader(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Shows the font selector dialog and sets the label appropiatly.

        Dim MyDialogOk As Boolean

        With FontDialog1
            .Font = txtMaximumFont.Font()
            ' Any result other than Cancel counts as acceptance, while the colour handlers accept
            ' only OK.
            MyDialogOk = Not (.ShowDialog = System.Windows.Forms.DialogResult.Cancel)
        End With

        If MyDialogOk Then
            txtMaximumFont.Text = FontDialog1.Font.FontFamily.Name
            txtMaximumFont.Font = FontDialog1.Font()

        Else
            ' Cancelling leaves the label and preview as they were.
            Exit Sub

        End If


        SetChanged()

    End Sub
    Private Sub OnLabelSelectMaximumbackColorHeader(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Shows the color selector dialog and sets the label appropiatly.

        Dim MyDialogOk As Boolean


        ' The colour dialog is shared by the colour handlers, so its options and starting
        ' colour are set before each use.
        ColorDialog1.FullOpen = True

        ColorDialog1.Color = txtMaximumBackColor.BackColor

        MyDialogOk = (ColorDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK)

        If MyDialogOk Then
            txtMaximumBackColor.BackColor = ColorDialog1.Color
        Else
            Exit Sub

        End If

        SetChanged()

    End Sub
    Private Sub OnLabelSelectMaximumForeColorHeader(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Shows the color selector dialog and sets the label appropiatly.

        Dim MyDialogOk As Boolean


        ColorDialog1.FullOpen = True

        ColorDialog1.Color = txtMaximumForeColor.BackColor

        MyDialogOk = (ColorDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK)

        If MyDialogOk Then
            txtMaximumForeColor.BackColor = ColorDialog1.Color
        Else
            Exit Sub

        End If

        SetChanged()

    End Sub

End Class
End Namespace
