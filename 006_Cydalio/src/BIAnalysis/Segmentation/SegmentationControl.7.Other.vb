' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.ComponentModel
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports System.Windows.Forms

Namespace BIAnalysis.Segmentation
Partial Public MustInherit Class SegmentationControl

' Moved out of SegmentationControl.7.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

    Protected Overridable Sub PrepareDescendantLevelMenus()

        Dim MyDim As Dimension
        Dim pDSelector As ToolStripMenuItem
        Dim iIcone As Integer
        Dim MyServerType As OlapServerType

        ' The menu is cleared before the checks, so an early exit leaves it empty rather than
        ' showing the previous cube.
        DescendantLevelMenu.Items.Clear()

        If Cube Is Nothing Then Exit Sub
        If Cube.Dimensions Is Nothing Then Exit Sub
        If Cube.Dimensions.Count <= 0 Then Exit Sub
        ' With no registered descendant hierarchies, no dimension could gain children, so nothing
        ' is built.
        If SADescendantHierarchies.Count <= 0 Then Exit Sub

        For Each MyDim In Cube.Dimensions

            If MyDim.IsMeasure = True Then
                pDSelector = New ToolStripMenuItem(MyDim.Name, AppDefaultImageList.Images(52))

                If MyDim.Description <> "" AndAlso String.Equals(MyDim.Description, MyDim.Name) = False Then
                    pDSelector.ToolTipText = MyDim.Description
                End If
                SetProperty2(pDSelector, MyDim)
            Else
                iIcone = 50

                ' The first true flag wins, checked in the order time, account, virtual. A
                ' dimension with none of them set keeps icon 50.
                Select Case True

                    Case MyDim.IsTime
                        iIcone = 50

                    Case MyDim.IsAccount
                        iIcone = 51

                    Case MyDim.IsVirtual
                        iIcone = 46

                End Select

                pDSelector = New ToolStripMenuItem(MyDim.Name, AppDefaultImageList.Images(iIcone))

                If MyDim.Description <> "" AndAlso String.Equals(MyDim.Description, MyDim.Name) = False Then
                    pDSelector.ToolTipText = MyDim.Description
                End If
                SetProperty2(pDSelector, MyDim)

                MyServerType = MyDim.Connection.ServerType

                ' Analysis Services dimensions are filled through hierarchy groups. Server types
                ' after it in the enum use the flat list. Earlier types get no children, so their
                ' dimensions are not added below.
                If MyServerType = OlapServerType.AnalysisServices Then
                    If MyDim.Hierarchies.Count > 0 Then AddHierarchyGroups(pDSelector)
                ElseIf MyServerType > OlapServerType.AnalysisServices Then
                    If MyDim.Hierarchies.Count > 0 Then AddHierarchies(pDSelector)
                End If
            End If

            ' Only dimensions that ended up with sub-items reach the menu.
            If pDSelector Is Nothing = False AndAlso pDSelector.DropDownItems.Count > 0 Then
                DescendantLevelMenu.Items.Add(pDSelector)
            End If

        Next MyDim

    End Sub

End Class
End Namespace
