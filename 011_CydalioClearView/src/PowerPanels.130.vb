' Handles the form's ribbon commands for documents open as tabs in the fill docking area: save,
' save as, opening an external file, closing tabs and exiting. Both save paths show the save
' dialog and save the document to the chosen solution file. They then relabel the matching tabs
' through OnRenameSolutionFile and add the file to the solution source, in that order. The tab
' scans use reflection to check each page for an interface, by its full name, before casting it.
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Command

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Relabels every tab whose document's file has the same full name as the given file, using an
    ''' ordinal, case-sensitive comparison. Names longer than 35 characters are cut to their first
    ''' 35 characters plus "...", so a 40-character name shows as 38 characters. The method exits
    ''' without relabeling when there are no tabs or none is selected.
    ''' </summary>
    Friend Sub OnRenameSolutionFile(ByRef MySolutionFile As SolutionFile) Implements ISolutionClientObjects.OnRenameSolutionFile
        If Me.DockingTabFill.TabPages.Count <= 0 Then Exit Sub
        If Me.DockingTabFill.SelectedTab Is Nothing Then Exit Sub

        Dim MyDocument As IBaseDocument
        For Each MyTabDocument As C1DockingTabPage In Me.DockingTabFill.TabPages
            ' GetInterface returns Nothing for pages that do not implement the interface, so only
            ' document pages reach the cast.
            Dim MyTabDocumentInteface As Type = MyTabDocument.GetType.GetInterface(GetType(IBaseDocument).ToString)
            If Not MyTabDocumentInteface Is Nothing Then
                If MyTabDocumentInteface.IsInterface Then
                    MyDocument = CType(MyTabDocument, IBaseDocument)
                    If MyDocument.SolutionFile IsNot Nothing AndAlso String.Equals(MyDocument.SolutionFile.FullName, MySolutionFile.FullName) Then
                        If MySolutionFile.Name.Length > 35 Then
                            MyTabDocument.Text = MySolutionFile.Name.Substring(0, Math.Min(35, MySolutionFile.Name.Length)) & "..."
                        Else
                            MyTabDocument.Text = MySolutionFile.Name
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    Friend Sub Addfolder(ByVal MySolutionFolder As SolutionFolder)
        Me.SolutionSource.AddFolder(MySolutionFolder)
    End Sub

    ''' <summary>
    ''' Returns True at the first tab that reports the data source as in use, and False when there
    ''' are no tabs or none is selected.
    ''' </summary>
    Friend Function IsDocumentsOpened(ByVal MyCheckDataSource As DataSource) As Boolean Implements ISolutionClientObjects.IsDocumentsOpened
        If Me.DockingTabFill.TabPages.Count <= 0 Then Return False
        If Me.DockingTabFill.SelectedTab Is Nothing Then Return False
        Dim MyDocument As IBaseDocumentHelper
        For Each MyTabDocument As C1DockingTabPage In Me.DockingTabFill.TabPages
            Dim MyTabDocumentInteface As Type = MyTabDocument.GetType.GetInterface(GetType(IBaseDocumentHelper).ToString)
            If Not MyTabDocumentInteface Is Nothing Then
                If MyTabDocumentInteface.IsInterface Then
                    MyDocument = CType(MyTabDocument, IBaseDocumentHelper)
                    ' Each tab that implements the helper interface is cast to CVMultiReport for
                    ' this check.
                    If CType(MyDocument, Cydalio.Win.OLAP.Source.CVMultiReport).IsDocumentWithThisDataSourceOpened(MyCheckDataSource) Then Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' A document that already has a file is saved in place with no dialog. An unsaved document
    ''' goes through the same dialog flow as Save As, without a prefilled name.
    ''' </summary>
    Friend Sub OnRBSave(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyDocument As IBaseDocument
        Dim MySolutionFile As SolutionFile
        Dim MySender2 As IPowerPanel

        'Tab Document Selection
        MyDocument = Me.CurrentDocument
        If MyDocument Is Nothing Then Exit Sub
        If MyDocument.SolutionFile IsNot Nothing Then
            MyDocument.Save()
            Exit Sub
        End If

        MySender2 = Me
        'Shows the save dialog
        Dim MyDialogSave As New DialogSave(MySender2, MyDocument.CurrentSolution)

        Try
            MyDialogSave.ShowDialog(Me)
            MySolutionFile = MyDialogSave.SolutionFile
            ' The dialog's SolutionFile is Nothing when the user confirms no file, and then
            ' nothing is saved, renamed or added.
            If MySolutionFile IsNot Nothing Then
                MyDocument.Save(MySolutionFile)
                OnRenameSolutionFile(MySolutionFile)
                Me.SolutionSource.AddFile(MySolutionFile)
            End If
        Finally
            ' Disposal sits in Finally, so the dialog is released even when saving, relabeling or
            ' adding throws.
            If MyDialogSave IsNot Nothing Then MyDialogSave.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Resolves the chosen .cydalio path through the client's first solution and runs it as an
    ''' external report. Any exception, including one from a client with no solutions, is shown in
    ''' an error message box.
    ''' </summary>
    Friend Sub OnRBOpenPowerPanelObject(ByVal MySender As Object, ByVal e As System.EventArgs)
        Try
            Using MyOpenFileDialog As New OpenFileDialog()
                MyOpenFileDialog.DefaultExt = ".Cydalio"
                MyOpenFileDialog.Filter = "Powerpanel object (*.cydalio)|*.cydalio"
                MyOpenFileDialog.ShowDialog(Me)
                ' An empty FileName means no file was chosen in the dialog.
                If Not String.IsNullOrEmpty(MyOpenFileDialog.FileName) Then
                    Dim MySolutionFile As SolutionFile = Nothing
                    MySolutionFile = Me.SolutionClient.Solutions(0).GetExternalSolutionFile(MyOpenFileDialog.FileName)
                    If MySolutionFile IsNot Nothing Then
                        CType(Me.SolutionSource, SolutionSource).ExecuteExternalReport(MySolutionFile)
                    End If
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Always shows the dialog, prefilled with the current file name when there is one, so the
    ''' document can be saved under a new file.
    ''' </summary>
    Friend Sub OnRBSaveAS(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyDocument As IBaseDocument
        Dim MySolutionFile As SolutionFile
        Dim MySender2 As IPowerPanel

        'Tab Document Selection
        MyDocument = Me.CurrentDocument
        If MyDocument Is Nothing Then Exit Sub

        MySender2 = Me
        'Shows the save dialog
        Dim MyDialogSave As New DialogSave(MySender2, MyDocument.CurrentSolution)
        Try
            If MyDocument.SolutionFile IsNot Nothing Then
                MyDialogSave.txtName.Text = MyDocument.SolutionFile.Name
            End If
            MyDialogSave.ShowDialog(Me)
            MySolutionFile = MyDialogSave.SolutionFile
            If MySolutionFile IsNot Nothing Then
                MyDocument.Save(MySolutionFile)
                OnRenameSolutionFile(MySolutionFile)
                Me.SolutionSource.AddFile(MySolutionFile)
            End If
        Finally
            If MyDialogSave IsNot Nothing Then MyDialogSave.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected tab, then selects the first remaining tab if there is one. Exceptions
    ''' are swallowed.
    ''' </summary>
    Private Sub OnRBCloseActiveDocument(ByVal MySender As Object, ByVal e As System.EventArgs)
        Try
            If DockingTabFill.SelectedTab Is Nothing Then Exit Sub
            If DockingTabFill.TabPages.Count > 0 Then
                DockingTabFill.TabPages.Remove(DockingTabFill.SelectedTab)
            End If
            If DockingTabFill.TabPages.Count > 0 Then
                DockingTabFill.SelectedTab = DockingTabFill.TabPages(0)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OnRBCloseAllDocuments(ByVal MySender As Object, ByVal e As System.EventArgs)
        Try
            If DockingTabFill.TabPages.Count > 0 Then
                DockingTabFill.TabPages.Clear()
            End If
            ' After clearing, the selection-changed handler is called directly with no sender. It
            ' runs even when there were no tabs to clear.
            Me.DockingTabFill_SelectedIndexChanged(Nothing, EventArgs.Empty)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OnRBApplicationExit(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
End Class
