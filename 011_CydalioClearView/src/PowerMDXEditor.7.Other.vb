' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXEditor.7.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.Extension
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.Extension
Imports System.Drawing.Printing

Partial Public Class PowerMDXEditor

    ''' <summary>
    ''' Inserts at the start of the selection without replacing the selected text, which ends up
    ''' after the insert. For example, with "SELECT  FROM" and SelectionStart 7, "[Measures]"
    ''' gives "SELECT [Measures] FROM".
    ''' </summary>
    Private Sub InsertString(ByVal MyText As String)
        ' Nothing or an empty string leaves the box unchanged.
        If String.IsNullOrEmpty(MyText) Then Exit Sub
        Dim _startIndex As Integer = Me.TextBoxMDX.SelectionStart
        ' SelectionStart lies between 0 and the text length, so both Substring calls stay in
        ' range.
        Dim _remainingText As String = Me.TextBoxMDX.Text.Substring(_startIndex)
        ' Each of these three assignments to Text can raise TextChanged, including for the
        ' partial text.
        Me.TextBoxMDX.Text = Me.TextBoxMDX.Text.Substring(0, _startIndex)
        Me.TextBoxMDX.Text = Me.TextBoxMDX.Text & MyText
        Me.TextBoxMDX.Text = Me.TextBoxMDX.Text & _remainingText
    End Sub

End Class
