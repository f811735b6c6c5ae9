' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXDesigner.14.vb.

Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.ucDesigner
Imports Cydalio.DBServer
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.PowerPanels.Repositories
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Grids
Imports Cydalio.Win.SQL
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.CSharp

Partial Public Class PowerMDXDesigner

    Private Sub UpdateHistory()

        Dim fIndex As Integer
        Dim iList As ArrayList
        Dim fDelete As Boolean

        ' Entries after the current one are dropped only when the current entry is not already the
        ' last one, and never when the list holds a single entry.
        fDelete = mvarCurrentHistoryIndex < History.Count AndAlso History.Count > 1

        If Not fDelete Then Exit Sub

        ' Collecting first and removing afterwards keeps the positions from shifting while the
        ' loop is still reading them. With 5 entries and index 3, positions 3 and 4 go and 3
        ' entries remain.
        iList = New ArrayList

        For fIndex = mvarCurrentHistoryIndex To History.Count - 1
            iList.Add(History(fIndex))
        Next

        fDelete = iList.Count > 0

        If fDelete Then

            Try

                For fIndex = 0 To iList.Count - 1
                    History.Remove(CType(iList.Item(fIndex), PivotHistory))
                Next

            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub UpdateHistoryIcons()
        MenuHistoryBack.Picture = GetHistoryBackIcon()

        MenuHistoryNext.Picture = GetHistoryNextIcon()
        MenuHistoryFirst.Picture = GetHistoryFirstIcon()
        MenuHistoryLast.Picture = GetHistoryLastIcon()
    End Sub

End Class
