' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXEditor.12.vb.

Imports System
Imports System.IO.File
Imports System.Security.Permissions
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.PropertyGrid
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports Cydalio.Common
Imports Cydalio.Common.Caching
Imports Cydalio.Common.LogFile
Imports Cydalio.Common.ErrorUtil
Imports Cydalio.Common.Utils
Imports Cydalio.Repositories
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.C1Report
Imports C1.Win
Imports Cydalio.Win
Imports Cydalio.Win.Renderers
Imports Cydalio.Win.Utilities
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Forms
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Forms
Imports Cydalio.Win.OLAP.Wizard
Imports Cydalio.Win.Tests
Imports Cydalio.Win.SQL
Imports Cydalio.Solutions
Imports Cydalio.Solutions.Graphics
Imports Cydalio.ClearView.Services

Partial Public Class PowerMDXEditor

    Private Sub OnRibbonItemClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim FindPattern As String
        Dim FindRgx As Regex
        Dim ReplacePattern As String
        Dim ReplaceRgx As Regex
        Dim ReplaceAllPattern As String
        Dim ReplaceAllRgx As Regex

        ' While mvarFirstPass is set the click is ignored completely, so the cursor reset at the
        ' end of the method does not run either.
        If mvarFirstPass Then Exit Sub

        Try
            ' Select Case True runs the first Case whose reference comparison with the sender
            ' holds; a sender that matches none of the ribbon items falls through and nothing
            ' happens.
            Select Case True
                Case MySender Is RBCut
                    CurrentTextBox.Cut()

                Case MySender Is RBCopy
                    CurrentTextBox.Copy()

                Case MySender Is RBPaste
                    CurrentTextBox.Paste()

                Case MySender Is RBUndo
                    CurrentTextBox.Undo()

                Case MySender Is RBRedo
                    CurrentTextBox.Redo()

                Case MySender Is MenuFindItem
                    'Item Search
                    FindPattern = txtSearch.Text
                    ' The \b anchors are added before the bracket escaping, and the escaping
                    ' touches only brackets and parentheses, so the anchors' backslashes are left
                    ' alone. Example: "Sales" with whole word on becomes "\bSales\b".
                    If rbtnWholeWord.Checked Then FindPattern = "\b" & FindPattern & "\b"
                    ' Only square brackets and parentheses are escaped; every other character of
                    ' the search text keeps its regex meaning. Example: "[Measures].[Sales]"
                    ' becomes "\[Measures\].\[Sales\]", where the dot still matches any character.
                    ' A pattern the Regex constructor rejects throws, and the empty Catch ends the
                    ' click with nothing found.
                    FindPattern = Replace(FindPattern, "[", "\[")
                    FindPattern = Replace(FindPattern, "(", "\(")
                    FindPattern = Replace(FindPattern, "]", "\]")
                    FindPattern = Replace(FindPattern, ")", "\)")

                    ' Match case selects a case-sensitive regex; otherwise the same pattern is
                    ' built with IgnoreCase.
                    If rbtnMatchCase.Checked Then
                        FindRgx = New Regex(FindPattern)
                    Else
                        FindRgx = New Regex(FindPattern, RegexOptions.IgnoreCase)
                    End If
                    ' FindText starts at marLastPos and its result is stored back, so repeated
                    ' Find clicks continue from the last position.
                    marLastPos = FindText(FindRgx, marLastPos)

                Case MySender Is MenuReplaceItem
                    'Item Replace
                    ReplacePattern = txtSearch.Text
                    If rbtnWholeWord.Checked Then ReplacePattern = "\b" & ReplacePattern & "\b"
                    ReplacePattern = Replace(ReplacePattern, "[", "\[")
                    ReplacePattern = Replace(ReplacePattern, "(", "\(")
                    ReplacePattern = Replace(ReplacePattern, "]", "\]")
                    ReplacePattern = Replace(ReplacePattern, ")", "\)")

                    If rbtnMatchCase.Checked Then
                        ReplaceRgx = New Regex(ReplacePattern)
                    Else
                        ReplaceRgx = New Regex(ReplacePattern, RegexOptions.IgnoreCase)
                    End If
                    ' Replace shares marLastPos with Find, so a Find followed by Replace continues
                    ' from the same position. The replacement text is passed as typed in
                    ' txtReplace.
                    marLastPos = ReplaceText(ReplaceRgx, marLastPos, txtReplace.Text)

                Case MySender Is MenuReplaceAll
                    'Replace All Items
                    ReplaceAllPattern = txtSearch.Text
                    If rbtnWholeWord.Checked Then ReplaceAllPattern = "\b" & ReplaceAllPattern & "\b"
                    ReplaceAllPattern = Replace(ReplaceAllPattern, "[", "\[")
                    ReplaceAllPattern = Replace(ReplaceAllPattern, "(", "\(")
                    ReplaceAllPattern = Replace(ReplaceAllPattern, "]", "\]")
                    ReplaceAllPattern = Replace(ReplaceAllPattern, ")", "\)")

                    If rbtnMatchCase.Checked Then
                        ReplaceAllRgx = New Regex(ReplaceAllPattern)
                    Else
                        ReplaceAllRgx = New Regex(ReplaceAllPattern, RegexOptions.IgnoreCase)
                    End If
                    ' ReplaceAll neither reads nor updates marLastPos, so the next Find or Replace
                    ' starts from the stored position unchanged.
                    ReplaceAll(ReplaceAllRgx, txtReplace.Text)

            End Select

        Catch ex As Exception
        End Try
        ' Runs after the Try block whether or not an exception was caught, so the default cursor
        ' is restored even when an edit or a search fails.
        Me.SetCursor(Cursors.Default)
    End Sub

End Class
