' Left out (README): written for another sheet model (PanelContainer, SmartPanel.OwnerDocument/CloseButtonVisible, CPHeader.ButtonCount, PivotTable.GraphSheet/Measures/AddPivotGraph, DialogSelectPivotGraph2DMeasures.Initialize/Accepted, SmartPanel.AddItem/Source, Cube.Provider, PowerMDXDesigner.ShowDesigner/DesignerPF, DesignSheetRow: names no part holds); ColorSchema, GetSQLData, IsRemovePanelEnabled, AddGroup, AddPanel, RemoveGroup and AddPivotGraph2dMore have their plain versions in SheetSource.Gaps.vb; InitialiseRibbon and OnSaveObject are called by nothing; the two DropItemOnCurrentPanel overrides leave the sheet's empty base hooks. Moved line for line from SheetSource.3.2.vb.

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.Editors
Imports C1.C1Report

Partial Public Class SheetSource

    ''' <summary>
    ''' Builds a viewer with the default caption and the sheet's owner document, puts it in the
    ''' panel container, and then has AddPanel give it a first panel.
    ''' </summary>
    Public Overrides Sub AddGroup()
        Dim MyViewer As SmartPanelViewer

        MyViewer = New SmartPanelViewer()
        MyViewer.Text = SmartPanelViewer.GetDefaultCaption(False, True)
        MyViewer.OwnerDocument = Me.OwnerDocument

        ' The viewer goes into the container before its panel is made. RemoveGroup later counts
        ' these container controls and keeps the last one.
        PanelContainer.Controls.Add(MyViewer)
        Me.AddPanel(MyViewer)
    End Sub

    Public Overrides Sub AddPanel(ByVal MyViewer As SmartPanelViewer)
        Dim HeaderControl As CPHeader
        Dim NewPanel As SmartPanel

        ' Nothing stands for the group of the current panel, or else the first group
        ' (ActiveViewer). If there is still no group, no panel is added.
        If MyViewer Is Nothing Then
            MyViewer = CType(Me.ActiveViewer, SmartPanelViewer)
        End If

        If MyViewer Is Nothing Then
            Exit Sub
        End If

        NewPanel = New SmartPanel(MyViewer)
        NewPanel.OwnerDocument = Me.OwnerDocument

        HeaderControl = New CPHeader()
        HeaderControl.ButtonCount = 3
        ' The caption comes from GetUniquePanelName and is copied to the panel's own text, so the
        ' header and the panel show the same name.
        HeaderControl.Text = GetUniquePanelName()
        NewPanel.Text = HeaderControl.Text
        NewPanel.CloseButtonVisible = True
        NewPanel.CPHeaders.Add(HeaderControl)

        ' The panel's drag, header, busy, error and change events all go to the sheet's shared
        ' handlers. A panel made without this wiring would not react to drops or clicks.
        AddHandler NewPanel.DragDrop, AddressOf OnSmartPanelDragDrop
        AddHandler NewPanel.DragOver, AddressOf OnSmartPanelDragOver
        AddHandler NewPanel.HeaderClicked, AddressOf OnSmartPanelHeaderClick
        AddHandler NewPanel.BusyClicked, AddressOf OnSmartPanelBusyClick
        AddHandler NewPanel.ErrorClicked, AddressOf OnSmartPanelErrorClick
        AddHandler NewPanel.Changed, AddressOf OnSmartPanelChanged

        NewPanel.CloseButtonVisible = True

        ' The group is arranged only once it holds a second panel. A lone panel keeps the layout
        ' it has.
        MyViewer.SmartPanels.Add(NewPanel)

        If MyViewer.SmartPanels IsNot Nothing Then
            If MyViewer.SmartPanels.Count > 1 Then
                MyViewer.ArrangePanels()
            End If
        End If

        ' The change handler is called directly with the new panel, so the sheet reacts to it at
        ' once, as if the panel had raised Changed itself.
        OnSmartPanelChanged(NewPanel, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Nothing means the active group. When MyFire is True the user is asked first; when it is
    ''' False the group goes without asking.
    ''' </summary>
    Public Overrides Sub RemoveGroup(ByVal MyViewer As Win.Controls.SmartPanelViewer, Optional ByVal MyFire As Boolean = True)
        Dim ErrorMsg As String

        If MyViewer Is Nothing Then
            MyViewer = CType(Me.ActiveViewer, SmartPanelViewer)
        End If

        If MyViewer Is Nothing Then
            Exit Sub
        End If

        ' With a single control left in the container, that last group is never removed.
        If PanelContainer.Controls.Count = 1 Then
            Exit Sub
        End If

        If MyFire Then
            ' Example: a group holding 3 panels shows "The Panelgroup has 3 panel(s) inside." No
            ' is the default button, so pressing Enter keeps the group.
            ErrorMsg = "The selected Panelgroup will be deleted permanently." & vbCrLf
            ErrorMsg = ErrorMsg & "The Panelgroup has " & MyViewer.SmartPanels.Count.ToString & " panel(s) inside." & vbCrLf
            ErrorMsg = ErrorMsg & "Are you sure ?"

            If MessageBox.Show(ErrorMsg, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If
        End If

        If MyViewer.SmartPanels.Count > 0 Then
            For Each CtrlElt As SmartPanel In MyViewer.SmartPanels

                If CtrlElt.Controls.Count > 0 Then
                    ' Only a first control whose BaseType is PivotTable is handled. A control
                    ' whose own type is exactly PivotTable, or any other content, is passed over.
                    If CtrlElt.Controls(0).GetType.BaseType Is GetType(PivotTable) Then
                        Dim MyPivotTable As PivotTable
                        Dim SheetGraph As SmartPanel

                        MyPivotTable = CType(CtrlElt.Controls(0), PivotTable)

                        ' With no owner document the graphs cannot be looked up by name. This
                        ' panel is skipped and the loop goes on with the next one.
                        If mvarOwnerDocument Is Nothing Then
                            Continue For
                        End If

                        ' Each graph of the table is looked up in the owner document by its name
                        ' and disposed, so graph panels fed by this table go with it. A name that
                        ' finds nothing is ignored.
                        If MyPivotTable.GraphSheet.Count > 0 Then
                            For Each MyGraph As PivotGraph In MyPivotTable.GraphSheet
                                SheetGraph = CType(mvarOwnerDocument.Item(MyGraph.Name), SmartPanel)
                                If SheetGraph IsNot Nothing Then
                                    SheetGraph.Dispose()
                                End If
                            Next
                        End If
                    End If
                End If

            Next
        End If

        ' Only the graphs were disposed above. The viewer itself is just taken out of the
        ' container.
        PanelContainer.Controls.Remove(MyViewer)

        ' The container's active control becomes the group whose first panel is announced as
        ' changed. A group without panels announces nothing.
        MyViewer = CType(PanelContainer.ActiveControl, SmartPanelViewer)

        If MyViewer IsNot Nothing Then
            If MyViewer.SmartPanels.Count > 0 Then
                OnSmartPanelChanged(MyViewer.SmartPanels(0), EventArgs.Empty)
            End If
        End If
    End Sub

End Class
