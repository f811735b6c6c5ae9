Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Chart
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Forms

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource
        Inherits System.Windows.Forms.TreeView

#Region "Properties"
#Region "Public Properties"
        Public Delegate Sub PropertyChangeHandler(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)

        Public WithEvents Cube As Cube
#End Region
#Region "Private Properties"

#End Region
#End Region

#Region "Methods"
#Region "Constructors"


#End Region
#Region "Private Methods"
#Region "Event Handlers"
#End Region
#Region "Prepare Menu"
        Private Sub PrepareContextMenu(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
            Try
                Dim MyNode As TreeNode, MyPoint As System.Drawing.Point


                Dim MyX As Integer = e.X
                Dim MyY As Integer = e.Y

                MyNode = NodeHitTest(MyX, MyY)

                If Me.ContextMenuStrip Is Nothing Then
                    Exit Sub
                End If

                If Not Me.ContextMenuStrip.Items.Count > 0 Then
                    Exit Sub
                End If

                If e.Button <> MouseButtons.Right Then
                    Exit Sub
                End If

                If Not MyNode Is Nothing Then

                    Me.SelectedNode = MyNode
                    ' A node holds its cube object in Tag; the level items are set only for a level.
                    If TypeOf MyNode.Tag Is Level Then
                        Dim myLevel As Cydalio.Connectors.Olap.Level = MyNode.Tag

                        If p.IsItemPresent(myLevel.Hierarchy) Then
                            Me.ContextMenuStrip.Items(0).Visible = True
                            Me.ContextMenuStrip.Items(1).Visible = True
                        Else
                            Me.ContextMenuStrip.Items(0).Visible = False
                            Me.ContextMenuStrip.Items(1).Visible = False
                        End If


                        ' Without a cube the menu is not shown, though items 0 and 1 have already
                        ' been set above.
                        If Cube Is Nothing Then
                            Exit Sub
                        End If

                        ' Browse KPIs is disabled when the cube has no KPIs.
                        Me.MenuBrowseKPIs.Enabled = Cube.MeasureHeirarchy.KPIs.Count > 0

                    End If

                    ' The menu opens at the tree's top-left corner on screen, not at the click
                    ' point, since Point.Empty is the control's own origin.
                    MyPoint = MyNode.TreeView.PointToScreen(Point.Empty)

                    Me.ContextMenuStrip.Show(MyPoint)
                End If

            Catch ex As Exception

            End Try
        End Sub
#End Region
#Region "Default Context Menu Events"
        Private Sub BrowseKPIs(ByVal myD As EventHandler)
            Try
                Dim myLevel As Level, myHierarchy As Hierarchy
                ' Relies on PrepareContextMenu having selected a node that holds a Level;
                ' otherwise the cast fails and nothing happens.
                myLevel = SelectedNode.Tag

                If Not p.IsItemPresent(myLevel.Hierarchy) Then
                    MessageBox.Show("Please specify proper axis", Application.ProductName)
                    Exit Sub
                End If
                myHierarchy = myLevel.Hierarchy

                For inti As Integer = 0 To myHierarchy.Cube.MeasureHeirarchy.KPIs.Count - 1
                    Dim kpi As KPIMember

                    kpi = myHierarchy.Cube.MeasureHeirarchy.KPIs.Item(inti)
                    ' Each KPI goes to the axis that p maps from its LevelGroup.
                    p.AddKPI(kpi, p.DimensionToAxis(kpi.LevelGroup))
                    RemoveHandler ContextMenuStrip.Items.Item(0).Click, myD
                Next
            Catch ex As Exception

            End Try


        End Sub
#End Region
#End Region
#Region "Friend Methods"
#End Region
#End Region
    End Class
End Namespace
