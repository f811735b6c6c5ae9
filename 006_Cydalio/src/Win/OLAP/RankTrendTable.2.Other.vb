' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.win.C1FlexGrid
Imports C1.Win.C1Input
Imports Cydalio.Data
Imports Cydalio.Olap.Data
Imports Olap = Cydalio.Olap
Imports Data = Cydalio.Data
Imports Controls = Cydalio.win.Controls
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.RankStability.Constants
Imports Cydalio.BIAnalysis.RankStability.RSFunctions
Imports Cydalio.Solutions
Imports Cydalio.Common

Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable

' Moved out of RankTrendTable.2.vb: RunHistory (private; nothing calls it) records entries through a Pivots registry and history modes
' (HistoryModeEnum, a PivotHistory built from Id/Source/Actor/Sender) that exist nowhere in this program.

    Private Sub RunHistory()
        Try
            If Me.PivotHistories Is Nothing Then
                ' Without a list, recording is switched off.
                mvarHistoryOn = False
            Else
                Select Case Pivots(PivotName(Me.Name)).History.Mode
                    Case HistoryModeEnum.Vanilla
                        ' The new entry takes the next Id, which keeps each Id equal to its list
                        ' position plus one. MovePrevious and MoveNext rely on this.
                        Me.PivotHistories.Add(New PivotHistory(Id:=mvarCurrentHistoryIndex + 1, Source:=Me.RSData.Clone, Actor:=stCurrentUser, Sender:=Me.DataSource))
                    Case HistoryModeEnum.Macro
                        ' The exception is swallowed below, so Macro mode adds nothing and does
                        ' not advance the index.
                        Throw New Exception(cnstNotImplemented)
                    Case Else
                End Select
                mvarCurrentHistoryIndex += 1
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
