' When a property combo box's selection changes, this handler copies the selected InputOption's
' Tag onto the combo box's own Tag, so the box carries its chosen value.
Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1InputPanel

Imports Cydalio.Common.Utilities

Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Engine
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema



    Private Sub cboMPProperty_SelectedIndexChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim oItem As InputComboBox
        Dim oItemValue As InputOption
        Dim bPassTest As Boolean
        Dim bTemp As Boolean

        ' Selection changes are ignored while mvarFirstPass is True.
        If mvarFirstPass = True Then Exit Sub

        If MySender Is Nothing Then Exit Sub

        oItem = TryCast(MySender, InputComboBox)

        ' Senders that are not an InputComboBox are ignored.
        bTemp = oItem Is Nothing = False
        If bTemp = True Then
            bPassTest = oItem.Items.Count > 0 AndAlso oItem.SelectedItem Is Nothing = False
            If bPassTest = True Then
                oItemValue = TryCast(oItem.SelectedItem, InputOption)
                bPassTest = oItemValue Is Nothing = False

                If bPassTest = True Then
                    ' This overwrites any earlier Tag; when nothing is selected, the previous Tag
                    ' is kept.
                    oItem.Tag = oItemValue.Tag
                End If
            End If
        End If

    End Sub

End Class
End Namespace
