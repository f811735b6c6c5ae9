' Left out (README): members written for another design of the form (controls, history and pivot objects its designer does not hold), moved line for line from PowerMDXDesigner.3.vb; the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.

Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls

Partial Public Class PowerMDXDesigner

    Public ReadOnly Property PivotTable() As Cydalio.Win.OLAP.PivotTable Implements Cydalio.Win.OLAP.IPivotTableEvents.PivotTable
        Get
            ' Built on first access and cached. Every panel getter passes this property to Init,
            ' so whichever panel is read first also builds the pivot table and attaches it to the
            ' panel.
            If Me.mvarPivotTable Is Nothing Then
                Me.mvarPivotTable = Me.OlapSource.CreatePivotTable(Me.CubeName)
                ' ImageList and BackColor are set before Initialize, while Owner and ForeColor are
                ' set after it. Keep that split when adding settings, since Initialize runs
                ' between them.
                Me.mvarPivotTable.ImageList = Me.ImageList
                Me.mvarPivotTable.BackColor = Me.ColorSchema.BackColor
                Me.mvarPivotTable.Initialize()
                Me.mvarPivotTable.Owner = Me.PivotTablePanel
                Me.mvarPivotTable.ForeColor = Me.ColorSchema.ForeColor
                ' The control is added to PivotTablePanel and its data source is set only here, so
                ' this happens once per cached pivot table.
                Me.PivotTablePanel.Controls.Add(Me.mvarPivotTable)
                Me.PivotTablePanel.DataSource = Me.OlapSource
            End If

            Return CType(Me.mvarPivotTable, Cydalio.Win.OLAP.PivotTable)
        End Get
    End Property

End Class
