' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another DAX editor design.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports System.Text.RegularExpressions

Partial Public Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Cydalio.Win.OLAP.IDAXTableEvents, ISuperToolTip, ILicense, IColorSchema, IImageList

    ''' <summary>
    ''' Replaces one occurrence and returns the offset where the next search should start; the
    ''' ribbon handler stores that value in marLastPos for the next Find or Replace. A non-empty
    ''' selection is taken as the match a previous FindText call highlighted, so it is replaced
    ''' directly rather than searched for again. If an exception is caught, the function returns 0.
    ''' </summary>
    Friend Function ReplaceText(ByRef MyRegex As Regex, ByVal MyStartPos As Integer, ByVal MyReplaceWith As String) As Integer

        Dim iStart As Integer
        Dim MyText As String
        Dim MyMatch As Match
        Dim iLength As Integer

        Try

            If rtfDAXEdit.SelectedText.Length > 0 Then
                iStart = rtfDAXEdit.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).Offset
                iLength = rtfDAXEdit.SelectedText.Length

                rtfDAXEdit.Document.Replace(iStart, iLength, MyReplaceWith)
                SetStatusBarMenus()

                ' The next search starts at the selection's start plus the length of the
                ' replacement.
                Return FindText(MyRegex, iStart + MyReplaceWith.Length)
            End If

            ' Only the text from MyStartPos onward is searched, so the match index is relative to
            ' MyStartPos and has to be shifted back by it before it is used against the document.
            MyText = rtfDAXEdit.Text.Substring(MyStartPos)
            MyMatch = MyRegex.Match(MyText)

            If MyMatch.Success = False Then
                MessageBox.Show("The specified text was not found.", "CubePlayer", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Returning 0 makes the caller's next search start again from the top of the
                ' document.
                Return 0
            End If

            ' With MyStartPos 20 and a match at index 5, the replacement starts at 25 and 25 plus
            ' the replacement's length is returned.
            rtfDAXEdit.Document.Replace(MyMatch.Index + MyStartPos, MyMatch.Length, MyReplaceWith)
            SetStatusBarMenus()

            Return MyMatch.Index + MyReplaceWith.Length + MyStartPos

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Replaces every match in the whole text in one assignment, with no selection or position
    ''' state, so marLastPos is left unchanged.
    ''' </summary>
    Friend Sub ReplaceAll(ByRef MyRegex As Regex, ByVal MyReplaceWith As String)

        Try

            rtfDAXEdit.Text = MyRegex.Replace(rtfDAXEdit.Text, MyReplaceWith)

            SetStatusBarMenus()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' MyLine is 1-based, while the document's line segments and the caret use 0-based indexes; for
    ''' example, MyLine 3 reads segment 2. Values outside 1 to TotalNumberOfLines do nothing.
    ''' </summary>
    Friend Sub GotoLine(ByVal MyLine As Integer)
        Dim iPos As Integer
        Dim iLen As Integer

        Try

            If MyLine > 0 AndAlso MyLine <= rtfDAXEdit.Document.TotalNumberOfLines Then

                iPos = rtfDAXEdit.Document.GetLineSegment(MyLine - 1).Offset
                iLen = rtfDAXEdit.Document.GetLineSegment(MyLine - 1).Length

                rtfDAXEdit.ActiveTextAreaControl.Caret.Line = MyLine - 1

                ' An empty line has length 0, so one character is selected instead to make the
                ' selection visible.
                If iLen = 0 Then
                    iLen += 1
                End If

                rtfDAXEdit.Select(iPos, iLen)
                rtfDAXEdit.ScrollToLine(MyLine - 1)

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub OnRCBFontNamesChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim blnFirstPass As Boolean

        ' While mvarFirstPass is set, the change events only return, so controls can be filled
        ' during setup without touching the editor or the saved settings.
        blnFirstPass = mvarFirstPass

        If blnFirstPass Then
            Return
        End If

        Try

            ' The font is built from both combo boxes at once. A size text that CSng cannot
            ' convert raises an exception, which is caught, leaving the editor font and the
            ' setting unchanged.
            Dim MyFont As New Font(cboFontNames.Text, CSng(cboFontSize.Text), System.Drawing.GraphicsUnit.Point)

            rtfDAXEdit.Font = MyFont

            ' The setting is read back from the editor, so it holds the font the editor actually
            ' accepted.
            DAXEditorSettings.EditorFont = rtfDAXEdit.Font

        Catch ex As Exception

        End Try

    End Sub

    Private Sub OnChCheckedChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim blnFirstPass As Boolean

        blnFirstPass = mvarFirstPass

        If blnFirstPass Then
            Return
        End If

        Try

            ' One handler serves all four check boxes and tells them apart by reference; a sender
            ' that matches no case does nothing.
            Select Case True
                Case MySender Is cboReadOnly
                    rtfDAXEdit.IsReadOnly = cboReadOnly.Checked
                Case MySender Is cboWordWrap
                    rtfDAXEdit.WordWrap = cboWordWrap.Checked
                Case MySender Is cboCR
                    rtfDAXEdit.ShowEOLMarkers = cboCR.Checked
                Case MySender Is cboDockPanel
                    rtfDAXEdit.ShowDockPanel = cboDockPanel.Checked
            End Select

        Catch ex As Exception

        End Try

    End Sub

    Private Sub OnRibbonItemClick(
        ByVal MySender As Object,
        ByVal e As System.EventArgs)

        Dim strFind As String
        Dim myFindRegEx As Regex
        Dim strReplace As String
        Dim myReplaceRegEx As Regex
        Dim strReplaceAll As String
        Dim myAllRegEx As Regex
        Dim blnFirstPass As Boolean

        blnFirstPass = mvarFirstPass

        If blnFirstPass Then
            Return
        End If

        Try

            ' Select Case True runs the first case whose sender reference matches; the ribbon
            ' panels are dispatched by identity just as the check boxes are.
            Select Case True
                Case MySender Is panelUndo
                    rtfDAXEdit.Undo()

                Case MySender Is panelRedo
                    rtfDAXEdit.Redo()

                Case MySender Is panelCut
                    rtfDAXEdit.Cut()

                Case MySender Is panelCopy
                    rtfDAXEdit.Copy()

                Case MySender Is panelPaste
                    rtfDAXEdit.Paste()

                Case MySender Is panelFind
                    strFind = cboSearchFor.Text

                    ' The search text is escaped before the \b anchors are added, so regex
                    ' characters in it match literally.
                    strFind = Regex.Escape(strFind)

                    If cboWholeWord.Checked Then
                        strFind = "\b" & strFind & "\b"
                    End If

                    If cboMatchCase.Checked Then
                        myFindRegEx = New Regex(strFind)
                    Else
                        myFindRegEx = New Regex(strFind, RegexOptions.IgnoreCase)
                    End If

                    ' marLastPos carries the search position from one click to the next, so
                    ' repeated Find clicks move forward through the text.
                    marLastPos = FindText(myFindRegEx, marLastPos)

                Case MySender Is panelReplace
                    ' Replace and Replace All build their patterns exactly as Find does, so the
                    ' same escaping, whole-word and case options apply to all three.
                    strReplace = Regex.Escape(cboSearchFor.Text)

                    If cboWholeWord.Checked Then
                        strReplace = "\b" & strReplace & "\b"
                    End If

                    If cboMatchCase.Checked Then
                        myReplaceRegEx = New Regex(strReplace)
                    Else
                        myReplaceRegEx = New Regex(strReplace, RegexOptions.IgnoreCase)
                    End If

                    marLastPos = ReplaceText(myReplaceRegEx, marLastPos, cboReplaceWith.Text)

                Case MySender Is panelReplaceAll
                    strReplaceAll = Regex.Escape(cboSearchFor.Text)

                    If cboWholeWord.Checked Then
                        strReplaceAll = "\b" & strReplaceAll & "\b"
                    End If

                    If cboMatchCase.Checked Then
                        myAllRegEx = New Regex(strReplaceAll)
                    Else
                        myAllRegEx = New Regex(strReplaceAll, RegexOptions.IgnoreCase)
                    End If

                    ReplaceAll(myAllRegEx, cboReplaceWith.Text)

            End Select

        Catch ex As Exception

        End Try

        ' This runs after the Try block for every click past the first-pass check, even when the
        ' action threw or the sender matched no case.
        SetStatusBarMenus()

    End Sub

End Class
