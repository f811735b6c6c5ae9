' Opens a format dialog seeded from this form and disposes it afterward, applying its selected
' format to this form only when the dialog returns true.
Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private Sub ButtonSelectFormat_Click(sender As Object, e As EventArgs)
        Using frm As New FormFormat(FormatSource(Me))
            PrepareFormatDialog(frm, Me)
            If ShowFormatDialog(frm) Then
                ApplyFormat(FormatTarget(Me), SelectedFormat(frm))
            End If
        End Using
    End Sub
End Class
End Namespace
