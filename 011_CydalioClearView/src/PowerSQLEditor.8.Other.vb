' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSQLEditor.8.vb.

Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories
Imports Cydalio.Common.ToolTips
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.ImageGetter
Imports C1.Win.C1Command
Imports Cydalio.Common390.WinControls

Partial Public Class PowerSQLEditor

    ''' <summary>
    ''' Copies the check state of four view menu items into the PM properties of the same name.
    ''' Select Case True compares the sender by reference, and the first matching Case wins. Nothing
    ''' happens during mvarFirstPass, and any exception is dropped.
    ''' </summary>
    Private Sub OnChCheckedChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        If mvarFirstPass = True Then Exit Sub

        Try
            Select Case True
                Case MySender Is mnuSimpleView
                    Me.PM.SimpleView = mnuSimpleView.Checked
                Case MySender Is mnuAdvancedView
                    Me.PM.AdvancedView = mnuAdvancedView.Checked
                Case MySender Is mnuSimpleText
                    Me.PM.SimpleText = mnuSimpleText.Checked
                Case MySender Is mnuSimple
                    Me.PM.Simple = mnuSimple.Checked
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Routes ribbon clicks. The editing items call the matching PM method. Find Next, Replace Next
    ''' and Replace All each build a Regex from RTBFind, using the whole-word and match-case boxes.
    ''' </summary>
    Private Sub OnRibbonItemClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If mvarFirstPass Then Exit Sub
        Try
            Select Case True
                Case MySender Is Undo
                    Me.PM.Undo()
                Case MySender Is Cut
                    Me.PM.Cut()
                Case MySender Is Paste
                    Me.PM.Paste()
                Case MySender Is Copy
                    Me.PM.Copy()
                Case MySender Is Selectall
                    Me.PM.SelectAll()
                Case MySender Is RFindNext
                    Dim r As String = Me.RTBFind.Text
                    ' \b is added before escaping. Only brackets and parentheses are escaped, so
                    ' "Sum(x)" becomes "\bSum\(x\)\b", while characters such as "." or "*" keep
                    ' their regex meaning.
                    If Me.RCBWholeWord.Checked Then r = "\b" & r & "\b"
                    r = r.Replace("[", "\[")
                    r = r.Replace("(", "\(")
                    r = r.Replace("]", "\]")
                    r = r.Replace(")", "\)")
                    Dim r1 As System.Text.RegularExpressions.Regex
                    ' With Match Case unchecked, the pattern is compiled with IgnoreCase.
                    If Me.RCBMatchCase.Checked Then
                        r1 = New System.Text.RegularExpressions.Regex(r)
                    Else
                        r1 = New System.Text.RegularExpressions.Regex(r, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    End If
                    ' marLastPos carries the end of the last match from one click to the next. A
                    ' miss returns 0, which starts the next search at the top.
                    marLastPos = FindText(r1, marLastPos)
                Case MySender Is RReplaceNext
                    Dim r As String = Me.RTBFind.Text
                    If Me.RCBWholeWord.Checked Then r = "\b" & r & "\b"
                    r = r.Replace("[", "\[")
                    r = r.Replace("(", "\(")
                    r = r.Replace("]", "\]")
                    r = r.Replace(")", "\)")
                    Dim r1 As System.Text.RegularExpressions.Regex
                    If Me.RCBMatchCase.Checked Then
                        r1 = New System.Text.RegularExpressions.Regex(r)
                    Else
                        r1 = New System.Text.RegularExpressions.Regex(r, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    End If
                    ' Uses the same marLastPos as Find Next, so finding and replacing continue
                    ' from one shared position.
                    marLastPos = ReplaceText(r1, marLastPos, Me.RTBReplace.Text)
                Case MySender Is RReplaceAll
                    Dim r As String = Me.RTBFind.Text
                    If Me.RCBWholeWord.Checked Then r = "\b" & r & "\b"
                    r = r.Replace("[", "\[")
                    r = r.Replace("(", "\(")
                    r = r.Replace("]", "\]")
                    r = r.Replace(")", "\)")
                    Dim r1 As System.Text.RegularExpressions.Regex
                    If Me.RCBMatchCase.Checked Then
                        r1 = New System.Text.RegularExpressions.Regex(r)
                    Else
                        r1 = New System.Text.RegularExpressions.Regex(r, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    End If
                    ' Replace All runs over the whole text and leaves marLastPos unchanged.
                    ReplaceAll(r1, Me.RTBReplace.Text)
                Case Else
            End Select
        Catch ex As Exception
        End Try
        ' Runs after every click that gets past the first-pass check, even when no Case matched or
        ' an exception was dropped.
        SetStatusBarMenus()
    End Sub

End Class
