' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerDAXEditor.5.vb.

Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap

Partial Public Class PowerDAXEditor

    Private Sub InsertString(MyText As String)
        Dim selstart As Integer
        Dim selText As String
        Dim isEmpty As Boolean

        ' A null or empty string leaves the text and cursor unchanged.
        isEmpty = String.IsNullOrEmpty(MyText)
        If isEmpty Then Exit Sub

        selstart = Mdx.SelectionStart
        ' The tail after the cursor must be captured before Text is truncated on the next line.
        ' Any selected text is kept, not replaced. For example, "ab|cd" with "X" inserted becomes
        ' "abXcd".
        selText = Mdx.Text.Substring(selstart)
        Mdx.Text = Mdx.Text.Substring(0, selstart)
        Mdx.Text = Mdx.Text & MyText
        Mdx.Text = Mdx.Text & selText

    End Sub

End Class
