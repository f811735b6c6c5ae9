' Deletes a panel from its viewer after the user confirms. If the panel holds a pivot table, the
' panels showing that table's graphs are disposed first. When the panel is the viewer's only one,
' the whole group is removed; otherwise only the panel is removed and the first remaining panel is
' entered. Graph settings come from the owner document.
Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls
Imports PowerPanels.Repositories
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class SheetSource
    Inherits CVReportSheet


    Public Overrides Sub RemovePanel(ByVal MyPanel As SmartPanel)
        Dim Msg As String
        Dim PV As SmartPanelViewer
        Dim MyP As PivotTable
        Dim SP As SmartPanel
        Dim g As PivotGraph
        Dim mv As Boolean
        Dim PanelCount As Integer

        ' A Nothing argument means the current panel; if there is none, nothing happens.
        If MyPanel Is Nothing Then
            MyPanel = CurrentPanel
        End If

        If MyPanel Is Nothing Then
            Exit Sub
        End If

        PV = CType(MyPanel.Parent, SmartPanelViewer)

        If PV Is Nothing Then
            Exit Sub
        End If

        Msg = _
            "The selected Panel will be deleted permanently." & vbCrLf
        Msg = Msg & "Are you sure ?"

        ' Button2 makes No the default, so pressing Enter cancels the deletion.
        If MessageBox.Show(Msg, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If

        If MyPanel.Controls.Count > 0 Then
            mv = True

            ' This only applies when the first child's immediate base type is PivotTable, that is,
            ' a class derived directly from it.
            If (MyPanel.Controls(0).GetType.BaseType Is GetType(PivotTable)) = mv Then
                MyP = CType(MyPanel.Controls(0), PivotTable)

                If mvarOwnerDocument IsNot Nothing Then
                    If MyP.PivotGraphs.Count > 0 Then
                        For Each g In MyP.PivotGraphs
                            ' Each graph has its own panel, found by PanelID in the owner document
                            ' and disposed along with the pivot table's panel.
                            SP = mvarOwnerDocument.GetPanelByID(g.PanelID)
                            If SP IsNot Nothing Then
                                SP.Dispose()
                            End If
                        Next
                    End If
                End If
            End If
        End If

        PanelCount = PV.SmartPanels.Count

        ' With a single panel, the whole group is removed instead of only the panel.
        If PanelCount = 1 Then
            RemoveGroup(PV, False)
            Exit Sub
        End If

        If PanelCount <= 1 Then
            Exit Sub
        End If

        PV.SmartPanels.Remove(MyPanel)

        If PV Is Nothing Then
            Exit Sub
        End If

        If PV.SmartPanels.Count <= 0 Then
            Exit Sub
        End If

        ' Entering the first remaining panel makes it the active panel after the deletion.
        SmartPanel_Enter(PV.SmartPanels(0), EventArgs.Empty)

    End Sub
    Public Overrides ReadOnly Property PivotGraphSettings() As Cydalio.Common.Graph.PivotGraphSettings
        Get
            Return OwnerDocument.PivotGraphSettings
        End Get
    End Property


End Class
