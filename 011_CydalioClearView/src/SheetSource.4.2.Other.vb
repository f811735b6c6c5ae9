' Left out (README): written for another sheet model (PanelContainer, SmartPanel.OwnerDocument/CloseButtonVisible, CPHeader.ButtonCount, PivotTable.GraphSheet/Measures/AddPivotGraph, DialogSelectPivotGraph2DMeasures.Initialize/Accepted, SmartPanel.AddItem/Source, Cube.Provider, PowerMDXDesigner.ShowDesigner/DesignerPF, DesignSheetRow: names no part holds); ColorSchema, GetSQLData, IsRemovePanelEnabled, AddGroup, AddPanel, RemoveGroup and AddPivotGraph2dMore have their plain versions in SheetSource.Gaps.vb; InitialiseRibbon and OnSaveObject are called by nothing; the two DropItemOnCurrentPanel overrides leave the sheet's empty base hooks. Moved line for line from SheetSource.4.2.vb.

Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls
Imports PowerPanels.Repositories
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class SheetSource

    ''' <summary>
    ''' When MyCreatePanel is True, the graph goes into a fresh empty panel; otherwise it goes into
    ''' the current panel.
    ''' </summary>
    Public Overrides Sub AddPivotGraph2dMore(ByVal MyPivotGraphQuery As Cydalio.Solutions.PivotGraphQuery, Optional ByVal MyCreatePanel As Boolean = False)
        Dim sp As SmartPanel
        Dim pms As PivotMeasures

        Dim f As DialogSelectPivotGraph2DMeasures

        Dim pt As PivotTable
        Dim SP2 As SmartPanel
        Dim pg As PivotGraph
        Dim pgs As PivotGraphSetting
        Dim pm As PivotMeasure
        Dim pg2 As PivotGraph
        Dim pgs2 As PivotGraphSetting

        ' The query must name a panel of the owner document whose first control's BaseType is
        ' PivotTable. If any of these checks fails, the method ends without a message.
        If mvarOwnerDocument Is Nothing Then
            Exit Sub
        End If

        If MyPivotGraphQuery Is Nothing Then
            Exit Sub
        End If

        If String.IsNullOrEmpty(MyPivotGraphQuery.PanelID) Then
            Exit Sub
        End If

        sp = mvarOwnerDocument.GetPanelByID(MyPivotGraphQuery.PanelID)

        If sp Is Nothing Then
            Exit Sub
        End If

        If sp.Controls.Count <= 0 Then
            Exit Sub
        End If

        If sp.Controls(0).GetType.BaseType IsNot GetType(PivotTable) Then
            Exit Sub
        End If

        pt = CType(sp.Controls(0), PivotTable)

        pms = Nothing

        ' The dialog is filled with pt.Measures.Clone. Its selection is taken only when Accepted
        ' is set, and Finally disposes the dialog even if showing it throws.
        f = New DialogSelectPivotGraph2DMeasures(ParentForm)
        Try
            f.Initialize(ImageList16, pt.Measures.Clone)
            f.ShowDialog(Me)
            If f.Accepted Then
                pms = f.SelectedMeasures
            End If
        Finally
            If f IsNot Nothing Then f.Dispose()
        End Try

        ' Cancel or an empty selection ends here, before any panel is created.
        If pms Is Nothing Then
            Exit Sub
        End If

        If pms.Count <= 0 Then
            Exit Sub
        End If

        ' The panel that AddPanel makes must come back as CurrentPanel and be empty. Otherwise
        ' nothing is charted, and that new panel stays empty.
        If MyCreatePanel Then
            AddPanel()
            SP2 = CurrentPanel

            If SP2 Is Nothing Then
                Exit Sub
            End If

            If SP2.Controls.Count > 0 Then
                Exit Sub
            End If
        End If

        ' With one selected measure, the table's own measure of that name is looked up and charted
        ' alone. A name the table lacks ends the method.
        If pms.Count = 1 Then
            pm = pt.Measures(pms(0).Name)

            If pm Is Nothing Then
                Exit Sub
            End If

            pgs = RT.DefaultPivotGraphSetting

            If pgs Is Nothing Then
                Exit Sub
            End If

            ' The graph gets pgs.Clone rather than the shared default setting. Only when the clone
            ' returns Nothing is the default itself passed on.
            pgs = CType(pgs.Clone, PivotGraphSetting)

            If pgs Is Nothing Then
                pgs = RT.DefaultPivotGraphSetting
            End If

            pg = pt.AddPivotGraph(pgs, pm)

            If pg Is Nothing Then
                Exit Sub
            End If

            ' The image list is set before Initialize, and the graph is attached to the current
            ' panel and added to its controls before Refresh draws it.
            pg.ImageList16 = ImageList16
            pg.Initialize()
            pg.AttachTo(mvarCurrentPanel)
            mvarCurrentPanel.Controls.Add(pg)
            pg.Refresh()

            ' Exit Sub keeps the multi-measure branch below from adding a second graph.
            RefreshPanels()
            Exit Sub
        End If

        If pms.Count <= 1 Then
            Exit Sub
        End If

        ' This is reached only with two or more measures. All of them go into one graph through
        ' AddPivotGraph(pgs2, pms), using the same clone-or-default setting rule.
        pgs2 = RT.DefaultPivotGraphSetting

        If pgs2 Is Nothing Then
            Exit Sub
        End If

        pgs2 = CType(pgs2.Clone, PivotGraphSetting)

        If pgs2 Is Nothing Then
            pgs2 = RT.DefaultPivotGraphSetting
        End If

        pg2 = pt.AddPivotGraph(pgs2, pms)

        If pg2 Is Nothing Then
            Exit Sub
        End If

        pg2.ImageList16 = ImageList16
        pg2.Initialize()
        ' The graph is placed in mvarCurrentPanel. With MyCreatePanel that is the new panel,
        ' otherwise the panel current at the time of the call.
        pg2.AttachTo(mvarCurrentPanel)
        mvarCurrentPanel.Controls.Add(pg2)
        pg2.Refresh()

        RefreshPanels()

    End Sub

End Class
