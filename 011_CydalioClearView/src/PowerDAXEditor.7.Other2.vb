' Left out (README): written for another DAX editor design (LabelStatusBar*/StatusBarPanel*/DocumentManager status bar, Button* editing bar and DAXTextBox, a PowerPanel.CreateDAXTable table factory, DaxFunctionNavigator) that this editor's designer lacks; plain versions are in PowerDAXEditor.Gaps.vb; moved line for line from PowerDAXEditor.7.vb.

Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Solutions

Partial Public Class PowerDAXEditor

    ''' <summary>
    ''' A message with the bar requested gives a fixed half-way value, and anything else gives zero:
    ''' SetPanelProgress("Loading") gives 50, SetPanelProgress() gives 0 because the text is empty,
    ''' and SetPanelProgress("Loading", False) gives 0.
    ''' </summary>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
        Me.LabelStatusBarProgress.Text = MyText
        If MySetProgressBar Then
            If Me.LabelStatusBarProgress.Text = "" Then
                Me.ProgressBarStatusBar.Value = 0
            Else
                Me.ProgressBarStatusBar.Value = 50
            End If
        Else
            Me.ProgressBarStatusBar.Value = 0
        End If
        ' Refresh repaints the status bar straight away rather than at the next paint.
        Me.StatusBar.Refresh()
    End Sub

    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        ' The three panels are first reset to their bracketed defaults with no tooltips, so with
        ' no selected document no earlier names remain.
        Me.StatusBarPanel1.Text = "(" & PanelDefaultText1 & ")"
        Me.StatusBarPanel2.Text = "(" & PanelDefaultText2 & ")"
        Me.LabelStatusBarConnection.Text = "(" & PanelDefaultText3 & ")"
        Me.StatusBarPanel1.ToolTipText = String.Empty
        Me.StatusBarPanel2.ToolTipText = String.Empty
        Me.LabelStatusBarConnection.ToolTipText = String.Empty
        ' The connection name goes into Description only while the label's Tag is empty, cut to
        ' its first 34 characters; a shorter name is kept whole.
        If Me.LabelStatusBarConnection.Tag Is Nothing Then
            Me.LabelStatusBarConnection.Description = Microsoft.VisualBasic.Left(Me.Connection.LIVE_CONNECTION_NAME, 34)
        End If

        Dim blnIsSelected As Boolean
        ' AndAlso stops before SelectedContent is read when there is no document manager.
        blnIsSelected = (Me.DocumentManager IsNot Nothing AndAlso Me.DocumentManager.SelectedContent IsNot Nothing)
        If Not blnIsSelected Then
            Exit Sub
        End If
        ' With a selection, the content's tag, its parent's text and its own text replace the
        ' defaults.
        Me.StatusBarPanel1.Text = CStr(Me.DocumentManager.SelectedContent.Tag)
        Me.StatusBarPanel2.Text = Me.DocumentManager.SelectedContent.Parent.Text
        Me.LabelStatusBarConnection.Text = Me.DocumentManager.SelectedContent.Text
    End Sub

    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
        Dim objData As IDataObject
        Try
            Me.ButtonCut.Enabled = (Me.DAXTextBox.SelectedText.Length > 0)
            Me.ButtonCopy.Enabled = (Me.DAXTextBox.SelectedText.Length > 0)
            ' Paste starts disabled, so if reading the clipboard below throws, the empty Catch
            ' leaves it off; it is turned on only once text is seen there.
            Me.ButtonPaste.Enabled = False
            Me.ButtonUndo.Enabled = Me.DAXTextBox.Document.UndoStack.CanUndo
            Me.ButtonRedo.Enabled = Me.DAXTextBox.Document.UndoStack.CanRedo
            ' Find and its Next/All buttons need both editor text and a search string; the two
            ' replace buttons test the replace box instead.
            Me.ButtonFind.Enabled = (Me.DAXTextBox.Text.Length > 0 AndAlso Me.TextBoxFind.Text.Length > 0)
            Me.ButtonReplace.Enabled = (Me.DAXTextBox.Text.Length > 0 AndAlso Me.TextBoxReplace.Text.Length > 0)
            Me.ButtonReplaceAll.Enabled = (Me.DAXTextBox.Text.Length > 0 AndAlso Me.TextBoxReplace.Text.Length > 0)
            Me.ButtonFindNext.Enabled = Me.ButtonFind.Enabled
            Me.ButtonFindAll.Enabled = Me.ButtonFind.Enabled
            objData = Clipboard.GetDataObject()
            Me.ButtonPaste.Enabled = objData.GetDataPresent(DataFormats.Text)
        Catch ex As Exception

        End Try
    End Sub

End Class
