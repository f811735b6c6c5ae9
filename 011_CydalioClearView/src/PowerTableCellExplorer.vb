' A docking tab page that keeps the panel that created it and shows a selected-cell pivot grid.
' The grid is created only when RowAxisGrid is first read. ClearAll resets the grid only if it
' already exists, so calling it early creates nothing.
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp.Constants
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common.Constants


Public Class PowerTableCellExplorer
    Inherits C1DockingTabPage

    Private mvarCaller As IPowerPanel


    Private mvarRowAxisGrid As PivotTableSelectedCell

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property RowAxisGrid() As PivotTableSelectedCell
        Get
            ' The first read builds the grid, docks it to fill and adds it to PageAxisXTable.
            ' Later reads return that same instance.
            If (mvarRowAxisGrid is nothing) Then
                mvarRowAxisGrid = Cydalio.Win.OLAP.AdomdPivotTableSelectedCell.CreateInstance()
                mvarRowAxisGrid.Dock = DockStyle.Fill
                Me.PageAxisXTable.Controls.Add(mvarRowAxisGrid)
            End If
            Return mvarRowAxisGrid
        End Get
    End Property

    Friend Sub ClearAll()
        ' If RowAxisGrid was never read, there is no grid to reset.
        If (mvarRowAxisGrid is nothing) Then Exit Sub
        mvarRowAxisGrid.Reset
    End Sub

    Friend Sub IntializeExplorer(ByVal MyPivotTable As PivotTable, ByVal MyRowIndex As Integer, ByVal MyColIndex As Integer)
    End Sub

    Public Sub New(ByRef MyCaller As IPowerPanel)
        MyBase.New()

        InitializeComponent()

        Me.mvarCaller = MyCaller

        ' Opens on the first tab, with the selected tab title bold and its text near-aligned.
        TabMain.SelectedPageIndex = 0
        TabMain.BoldSelected = True
        TabMain.TextAlignment = Drawing.StringAlignment.Near

    End Sub
End Class
