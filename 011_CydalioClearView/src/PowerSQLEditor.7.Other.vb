' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSQLEditor.7.vb.

Imports System.IO
Imports System.Text.RegularExpressions
Imports PowerPanels.Repositories
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Win
Imports Cydalio.Solutions
Imports Cydalio.Win.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports ICSharpCode.TextEditor.Document
Imports ICSharpCode.TextEditor.Actions

Partial Public Class PowerSQLEditor

    ''' <summary>
    ''' Builds a Font from the font-name box text and the size box read as whole points, then gives
    ''' it to txtEditor and to the active panel's editor. A size text such as "10.5" or an empty box
    ''' makes Integer.Parse throw; the exception is logged and both editors keep their old font.
    ''' </summary>
    Private Sub OnRCBFontNamesChanged(ByVal MySender As Object, ByVal e As EventArgs)

        ' While mvarFirstPass is True the boxes are still being filled, so no font is applied.
        If (mvarFirstPass = True) Then Exit Sub

        Try
            Dim lvarFont As New Font(Me.rcbFontNames.Text, Integer.Parse(Me.rcbFontSize.Text), GraphicsUnit.Point)

            Me.txtEditor.Font = lvarFont
            ' The panel's editor gets the same Font object as txtEditor, so both show the text
            ' alike.
            Me.ActivePanel.Editor.Font = Me.txtEditor.Font
        Catch ex As Exception
            cjlog(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Saves the editor text as a SQL query. It checks for text, runs ValidateSQL, asks for a
    ''' solution file once, and builds a one-sheet, one-group, one-panel layout for
    ''' UpdateSolutionFile. It then walks to the first panel of the first group of the first sheet,
    ''' and when that panel holds a SqlQuery it writes the name and text and saves the file. When
    ''' validation fails it only sets mvarIsSave.
    ''' </summary>
    Protected Sub OnRBSave(ByVal sender As Object, ByVal e As EventArgs)

        'Save the query from the SQL editor.
        Dim lvarSqlQuery As SqlQuery
        Dim lvarQueryPanel As ReportPanelType
        Dim lvarQueryGroup As ReportGroupType
        Dim lvarQuerySheet As ReportSheetType
        Dim lvarQuerySheets As ReportSheetTypes
        Dim lvarFirstSheet As ReportSheet
        Dim lvarFirstGroup As ReportGroup
        Dim lvarFirstPanel As ReportPanel
        Dim lvarPowerPanel As IPowerPanel

        Dim lvarIsValid As Boolean
        Dim lvarOK As Boolean

        'If the editor doesn't contain a command, then don't allow the user to save.
        If (String.IsNullOrEmpty(Me.txtEditor.Text) = True) Then

            MessageBox.Show("SQL Command cannot be empty", "PowerPanels",
                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub

        End If

        ' Only a True result from ValidateSQL leads on to the dialog and the save; any other
        ' result goes to the Else branch.
        lvarIsValid = Me.ValidateSQL()

        If (lvarIsValid = True) Then

            'Ask for the solution file when the query has not been saved yet.
            If (Me.mvarSolutionFile Is Nothing) Then

                lvarPowerPanel = CType(Me.ActivePanel, IPowerPanel)

                ' Needs the MDI parent form's Tag to hold a Solution, since CType converts it here
                ' with no Try around it.
                Using lvarDialogSave As New DialogSave(lvarPowerPanel, CType(Me.FindForm.MdiParent.Tag, Solution))

                    lvarDialogSave.ShowDialog(Me)

                    ' When the dialog is closed without a choice, SolutionFile stays Nothing and
                    ' the check below ends the save; the next save opens the dialog again.
                    Me.mvarSolutionFile = CType(lvarDialogSave.SolutionFile, SolutionFile)

                    If (Not Me.mvarSolutionFile Is Nothing) Then
                        Me.ActivePanel.Properties.SolutionFile = Me.mvarSolutionFile
                    End If

                End Using

            End If

            If (Not Me.mvarSolutionFile Is Nothing) Then

                '**************************************************************************************************
                'Logic for building the sheets.
                '**************************************************************************************************

                'Build the Sheet.
                lvarQuerySheets = New ReportSheetTypes

                ' The sheet takes the chosen solution file's path.
                lvarQuerySheet = New ReportSheetType("Sheet 1", Me.mvarSolutionFile.Path)

                'Build the Groups.
                lvarQueryGroup = New ReportGroupType("Group 1")

                'Build the Panels.
                lvarQueryPanel = New ReportPanelType((QueryTypeEnum.SQLQuery), Me.FindForm, "Panel 1", QueryUsageMode.Query)

                lvarQueryGroup.ReportPanelTypes.Add(lvarQueryPanel)

                lvarQuerySheet.ReportGroupTypes.Add(lvarQueryGroup)

                lvarQuerySheets.Add(lvarQuerySheet)

                ' The checks below read the sheets back from mvarSolutionFile, not from
                ' lvarQuerySheets.
                Call UpdateSolutionFile(Me.mvarSolutionFile,
                                        lvarQuerySheets,
                                        Nothing,
                                        String.Empty,
                                        False)

                '**************************************************************************************************
                'Logic for building the sheets till here.
                '**************************************************************************************************

                'Get the first sheet of the solution file.
                lvarOK = (Not Me.mvarSolutionFile Is Nothing AndAlso Me.mvarSolutionFile.ReportingSheets.Count > 0)

                ' Each level must exist and hold items before the next one is indexed, so index 0
                ' is never read from an empty collection.
                If (lvarOK = True) Then

                    lvarFirstSheet = Me.mvarSolutionFile.ReportingSheets(0)

                    lvarOK = (lvarFirstSheet.ReportGroups.Count > 0)

                    'Get the actual first group.
                    If (lvarOK = True) Then

                        lvarFirstGroup = lvarFirstSheet.ReportGroups(0)

                        lvarOK = (Not lvarFirstGroup Is Nothing AndAlso lvarFirstGroup.ReportPanels.Count > 0)

                        'Get the actual first panel.
                        If (lvarOK = True) Then

                            lvarFirstPanel = lvarFirstGroup.ReportPanels(0)

                            'Check if the panel holds a SQL query.
                            lvarOK = (Not lvarFirstPanel.Panel Is Nothing AndAlso (lvarFirstPanel.Panel.GetType() Is GetType(SqlQuery)))

                            ' GetType() Is GetType(SqlQuery) needs that exact type, so a panel of
                            ' a derived type is not saved.
                            If (lvarOK = True) Then

                                lvarSqlQuery = CType(lvarFirstPanel.Panel, SqlQuery)

                                'Set the name of the query.
                                lvarOK = Not String.IsNullOrEmpty(Me.QueryName)

                                ' When QueryName is empty the query keeps the name it already has.
                                If (lvarOK = True) Then lvarSqlQuery.Name = Me.QueryName

                                'Update the query and save it.
                                lvarSqlQuery.Query = Me.txtEditor.Text

                                ' The query is saved through its own SolutionFile reference.
                                Call SaveSolutionFile(lvarSqlQuery.SolutionFile)

                            End If

                        End If

                    End If

                End If

            End If

        Else

            ' Reached only when ValidateSQL returns False; nothing else in this method reads
            ' mvarIsSave.
            mvarIsSave = True

        End If

    End Sub

    ''' <summary>
    ''' Searches the editor text from MyStartPos onward. The match index is relative to that
    ''' substring, so MyStartPos is added back. For example, a start of 10 and a 3-character match
    ''' at index 5 select offset 15 and return 18, the end of the match. On a miss it returns 0, so
    ''' the caller's next search starts again at the top of the document.
    ''' </summary>
    Private Function FindText(ByRef MyRegex As Regex, ByVal MyStartPos As Integer) As Integer

        Try

            Dim lvarLine As Integer

            Dim lvarSrchS As String = Me.txtEditor.Text.Substring(MyStartPos)
            Dim lvarMatch As Match = MyRegex.Match(lvarSrchS)
            If (lvarMatch.Success) Then
                ' Turns the character offset into a line number so the caret moves to the line of
                ' the match.
                lvarLine = Me.txtEditor.Document.GetLineNumberForOffset(lvarMatch.Index + MyStartPos)
                Me.txtEditor.ActiveTextAreaControl.Caret.Line = lvarLine
                Me.txtEditor.SelectText(lvarMatch.Index + MyStartPos, lvarMatch.Length)

            Else
                MessageBox.Show("The specified text was not found.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 0
            End If

            ' These hold the pattern and the start of the match for FindNextText.
            mvarFindNextRegex = MyRegex
            mvarFindNextStartPos = lvarMatch.Index + MyStartPos

            ' Scrolls to the end of the match so the whole match is in view.
            Me.txtEditor.ScrollToOffset(lvarMatch.Index + lvarMatch.Length + MyStartPos)

            Return lvarMatch.Index + lvarMatch.Length + MyStartPos

        Catch ex As Exception
            cjlog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Repeats the last search from one character past the previous match start, so a match that
    ''' overlaps the last one can still be found. The flag is True only when FindText has stored a
    ''' pattern; before that, the method does nothing.
    ''' </summary>
    Private Sub FindNextText()

        Dim lvarFirstSearch As Boolean = (Not (mvarFindNextRegex Is Nothing))

        If (lvarFirstSearch) Then FindText(mvarFindNextRegex, mvarFindNextStartPos + 1)

    End Sub

    ''' <summary>
    ''' Works in two ways. With a selection, it replaces the first selection range with
    ''' MyReplaceWith and searches on from the end of the new text. For example, a selection at 20
    ''' replaced by "abc" searches from 23. Without a selection, it replaces the first match at or
    ''' after MyStartPos.
    ''' </summary>
    Friend Function ReplaceText(ByRef MyRegex As Regex, ByVal MyStartPos As Integer, ByVal MyReplaceWith As String) As Integer

        Try
            Dim lvarIfHasText As Boolean = (Me.txtEditor.SelectedText.Length > 0)
            Dim lvarOffset As Integer
            Dim lvarLength As Integer

            Dim lvarSrchS As String
            Dim lvarMatch As Match

            If (lvarIfHasText) Then

                'Replace the selected text and find the next match.
                lvarOffset = Me.txtEditor.ActiveTextAreaControl.SelectionManager.SelectionCollection(0).Offset
                lvarLength = Me.txtEditor.SelectedText.Length

                Me.txtEditor.Document.Replace(lvarOffset, lvarLength, MyReplaceWith)

                ' Refreshes the status bar and menus after the document changes.
                Me.SetStatusBarMenus()

                ReplaceText = FindText(MyRegex, lvarOffset + Len(MyReplaceWith))

            Else

                lvarSrchS = Me.txtEditor.Text.Substring(MyStartPos)
                lvarMatch = MyRegex.Match(lvarSrchS)

                If (lvarMatch.Success) Then

                    Me.txtEditor.Document.Replace(lvarMatch.Index + MyStartPos, lvarMatch.Length, MyReplaceWith)

                    Me.SetStatusBarMenus()

                    ' The returned end offset uses the match length measured before the
                    ' replacement.
                    ReplaceText = lvarMatch.Index + lvarMatch.Length + MyStartPos

                Else
                    MessageBox.Show("The specified text was not found.", "CubePlayer", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' A miss returns 0, so the next call starts from the top of the document.
                    ReplaceText = 0
                End If

            End If

        Catch ex As Exception
            cjlog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Replaces every match in one assignment to Text. Regex.Replace treats "$" group references in
    ''' MyReplaceWith as substitutions.
    ''' </summary>
    Friend Sub ReplaceAll(ByRef MyRegex As Regex, ByVal MyReplaceWith As String)

        Try
            Me.txtEditor.Text = MyRegex.Replace(Me.txtEditor.Text, MyReplaceWith)

            Me.SetStatusBarMenus()

        Catch ex As Exception
            cjlog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' MyLine counts from 1. Values outside 1 to TotalNumberOfLines are ignored, and valid ones
    ''' become the editor's 0-based line index. The whole line is selected and scrolled into view.
    ''' </summary>
    Friend Sub GotoLine(ByVal MyLine As Integer)

        Dim lvarStart As Integer
        Dim lvarLen As Integer
        Dim lvarOK As Boolean

        Try
            lvarOK = ((MyLine > 0) AndAlso (MyLine <= Me.txtEditor.Document.TotalNumberOfLines))

            If (lvarOK) Then

                lvarStart = Me.txtEditor.Document.GetLineSegment(MyLine - 1).Offset

                lvarLen = Me.txtEditor.Document.GetLineSegment(MyLine - 1).Length

                Me.txtEditor.ActiveTextAreaControl.Caret.Line = MyLine - 1

                lvarOK = (lvarLen = 0)

                ' An empty line has length 0, so the selection grows to 1 character to stay
                ' visible. For example, an empty line at offset 40 selects offset 40 to 41.
                If (lvarOK) Then lvarLen = lvarLen + 1

                Me.txtEditor.SelectText(lvarStart, lvarLen)

                ' Show the line.
                Me.txtEditor.JumpTo(MyLine - 1)

            End If

        Catch ex As Exception
            cjlog(ex)
        End Try

    End Sub

End Class
