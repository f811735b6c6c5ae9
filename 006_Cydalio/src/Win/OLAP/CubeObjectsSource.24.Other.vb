' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Chart
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Forms

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.24.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

        Friend Overloads Sub BuildCube(ByVal myCube As Cube)
            Cube = myCube
        End Sub

' Moved out of CubeObjectsSource.24.vb: a context menu and KPI browser of another design (a Cube field beside the Cube property,
' an axis parser p with DimensionToAxis and AddKPI) that exists nowhere in this program.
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
' The Cube field of this design (the class's Cube property is in CubeObjectsSource.4.vb).
        Public WithEvents Cube As Cube
End Class
End Namespace
