' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common.Constants
Imports System.ComponentModel
Imports Cydalio.Common
Imports C1.Win.C1Input
Imports Cydalio.Common.enums
Imports Cydalio.DBServer
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors
Imports System.Windows.Forms
Imports Cydalio.MarketData

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.21.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

        Protected Overridable Sub OnItemDragForRankAnalysis(ByVal MyEvent As ItemDragEventArgs)
            Dim DraggedObj As Object
            ' A drag starts only with the left button and only when the dragged item's type is
            ' exactly TreeNode. Any other button or item type returns at once.
            If (MyEvent.Button <> MouseButtons.Left) Then
                Return
            Else
                If (MyEvent.Item.GetType() IsNot GetType(TreeNode)) Then
                    Return
                Else
                    Dim AMsg As System.Windows.Forms.TreeNode
                    Dim dataobj1, dataobj2, dataobj3, dataobj4, dataobj5, dataobj6 As DataObject
                    Dim dragdropeffect1, dragdroeffet2, dragdroeffet3, dragdroeffet4, dragdroeffet5, dragdroeffet6 As DragDropEffects

                    AMsg = CType(MyEvent.Item, TreeNode)
                    ' The node's cube object comes from the shared GetCubeObjectForNode. When no
                    ' object is found, no drag starts.
                    DraggedObj = CubeObjectsSource.GetCubeObjectForNode(AMsg)
                    If DraggedObj Is Nothing Then
                        Return
                    End If

                    ' Only Level, Member, Measure, CVMember, CalculatedSet and NamedSet objects
                    ' can be dragged, matched by exact runtime type. Every case does the same
                    ' thing: it builds a new DataObject, fills it through PutObjectInString with
                    ' the object and its runtime type, and calls DoDragDrop with Copy as the only
                    ' allowed effect. Any other object type, or a subclass, starts no drag.
                    Select Case True
                        Case DraggedObj.GetType() Is GetType(Level)
                            dataobj1 = New DataObject()
                            dragdropeffect1 = DragDropEffects.Copy
                            PutObjectInString(dataobj1, DraggedObj.GetType(), DraggedObj)
                            ' DoDragDrop does not return until the drop finishes or is cancelled.
                            Me.DoDragDrop(dataobj1, dragdropeffect1)
                        Case DraggedObj.GetType() Is GetType(Member)
                            dataobj2 = New DataObject()
                            dragdroeffet2 = DragDropEffects.Copy
                            PutObjectInString(dataobj2, DraggedObj.GetType(), DraggedObj)
                            Me.DoDragDrop(dataobj2, dragdroeffet2)
                        Case DraggedObj.GetType() Is GetType(Measure)
                            dataobj3 = New DataObject()
                            dragdroeffet3 = DragDropEffects.Copy
                            PutObjectInString(dataobj3, DraggedObj.GetType(), DraggedObj)
                            Me.DoDragDrop(dataobj3, dragdroeffet3)
                        Case DraggedObj.GetType() Is GetType(CVMember)
                            dataobj4 = New DataObject()
                            dragdroeffet4 = DragDropEffects.Copy
                            PutObjectInString(dataobj4, DraggedObj.GetType(), DraggedObj)
                            Me.DoDragDrop(dataobj4, dragdroeffet4)
                        Case DraggedObj.GetType() Is GetType(CalculatedSet)
                            dataobj5 = New DataObject()
                            dragdroeffet5 = DragDropEffects.Copy
                            PutObjectInString(dataobj5, DraggedObj.GetType(), DraggedObj)
                            Me.DoDragDrop(dataobj5, dragdroeffet5)
                        Case DraggedObj.GetType() Is GetType(NamedSet)
                            dataobj6 = New DataObject()
                            dragdroeffet6 = DragDropEffects.Copy
                            PutObjectInString(dataobj6, DraggedObj.GetType(), DraggedObj)
                            Me.DoDragDrop(dataobj6, dragdroeffet6)
                    End Select

                End If
            End If
        End Sub

End Class
End Namespace
