' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.119.vb.

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow

    Private Sub OnRenameSolutionFile(ByRef MySolutionFile As SolutionFile)

        ' No selected source, or an empty one, leaves every caption unchanged.
        If Me.PSTablesExplorer1.SelectedSource Is Nothing Then Exit Sub
        If Me.PSTablesExplorer1.SelectedSource.Count <= 0 Then Exit Sub

        For Each mvarChild As C1DockingTabPage In Me.PSTablesExplorer1.SelectedSource

            Dim mvarDocumentInterface As Cydalio.Win.OLAP.Source.IBaseDocument = TryCast(mvarChild, IBaseDocument)

            ' Tabs that do not host an IBaseDocument are skipped.
            If mvarDocumentInterface Is Nothing Then Continue For

            ' Matches by object reference, not by file name.
            If mvarDocumentInterface.SolutionFile Is MySolutionFile Then

                mvarChild.TabCaption = MySolutionFile.Name
                ' Names over 35 characters keep their first 35 characters plus "...", so a
                ' 40-character name becomes a 38-character caption.
                If mvarChild.TabCaption.Length > 35 Then mvarChild.TabCaption = (mvarChild.TabCaption.Substring(0, Math.Min(35, mvarChild.TabCaption.Length))) & "..."
                ' Only the first tab whose document uses this file is renamed.
                Exit For

            End If

        Next

    End Sub

End Class
