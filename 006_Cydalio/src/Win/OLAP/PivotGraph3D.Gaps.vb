Namespace Win.OLAP
    ' Members of PivotGraph3D that 011's main window calls on a graph it has just made, as on the
    ' 2D graph (PivotGraph.Gaps.vb).
    Partial Public MustInherit Class PivotGraph3D

        ' Readies a graph the form has just made (its ImageList16 handed in, before it joins its
        ' panel): its menu shows the form's images.
        Public Overridable Sub Initialise()
            PopupMenu.ImageList = Me.ImageList16
        End Sub

        ' The panel the graph is shown in: its query names that panel, so a saved report puts the
        ' graph back there.
        Public Overridable Sub SetOwnerPanel(ByVal MyPanel As Cydalio.Win.Controls.SmartPanel)
            If MyPanel Is Nothing OrElse Me.PivotGraph3DSetting Is Nothing Then Exit Sub
            Me.PreparePivotGraphQuery(MyPanel.PanelID)
        End Sub

    End Class
End Namespace
