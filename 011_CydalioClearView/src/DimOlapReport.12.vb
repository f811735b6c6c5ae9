' When a clicked menu item carries a calculated member or calculated set in its Tag, this handler
' opens the matching modal editor dialog, seeded with that object. Only if the dialog reports
' DialogOk is the same object passed to its owning hierarchy's edit method and ChangesMade raised.
' The dialog is always disposed before the hierarchy is updated. Type checks use exact GetType
' comparisons, so subclasses are not matched.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants
Imports Cydalio.OlapParser

Partial Public Class DimOlapReport
    Inherits Cydalio.Win.OLAP.CubeObjectsSource

    ''' <summary>
    ''' Raised with a Nothing sender and EventArgs.Empty, only after a confirmed edit has been
    ''' applied to a hierarchy.
    ''' </summary>
    Public Event ChangesMade As EventHandler

#Region " MENU EVENTS AND PROCEDURES "


    Protected Overrides Sub OnMenuEdit(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyMenu As ToolStripMenuItem
        Dim MyCalculatedMember As CalculatedMember
        Dim MyHierarchy As Hierarchy
        Dim ChangeMade As Boolean
        Dim FormCalculatedMember As Win.OLAP.Source.DialogPivotCalculatedMember
        Dim MyCalculatedSet As CalculatedSet
        Dim MySetHierarchy As Hierarchy
        Dim SetChangeMade As Boolean
        Dim FormCalculatedSet As Win.OLAP.Source.FormCalculatedSet

        If MySender Is Nothing Then Exit Sub
        ' Exact type comparison: an instance of a class derived from ToolStripMenuItem is rejected
        ' here.
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub

        MyMenu = CType(MySender, ToolStripMenuItem)

        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub

        If MyMenu.Tag.GetType Is GetType(CalculatedMember) Then

            MyCalculatedMember = CType(MyMenu.Tag, CalculatedMember)
            ' The hierarchy is fetched before the dialog opens; without one, no editor is shown at
            ' all.
            MyHierarchy = CType(CType(MyMenu.Tag, CalculatedMember).Hierarchy, Hierarchy)
            If MyHierarchy Is Nothing Then Exit Sub

            ChangeMade = False

            FormCalculatedMember = New Win.OLAP.Source.DialogPivotCalculatedMember(Me, MyCalculatedMember, Me.ImageList, Me.ColorSchema, Me)

            With FormCalculatedMember

                ' The Finally block disposes the dialog even if loading or showing throws;
                ' ChangeMade then stays False and the exception propagates.
                Try

                    Call .LoadCalculatedMember(MyCalculatedMember)

                    Call .ShowDialog(Me)

                    ' DialogOk is read inside the Try, before disposal.
                    If .DialogOk Then
                        ChangeMade = True
                    End If

                Finally
                    If Not FormCalculatedMember Is Nothing Then
                        FormCalculatedMember.Dispose()
                    End If
                End Try

            End With

            If ChangeMade Then
                ' The same instance that was handed to the dialog is passed to the hierarchy.
                MyHierarchy.EditCalculatedMember(MyCalculatedMember)
                RaiseEvent ChangesMade(Nothing, EventArgs.Empty)
            End If

        ElseIf MyMenu.Tag.GetType Is GetType(CalculatedSet) Then

            MyCalculatedSet = CType(MyMenu.Tag, CalculatedSet)

            ' The property is spelled Heirarchy on CalculatedSet.
            MySetHierarchy = CType(MyMenu.Tag, CalculatedSet).Heirarchy
            If MySetHierarchy Is Nothing Then Exit Sub

            SetChangeMade = False

            FormCalculatedSet = New Win.OLAP.Source.FormCalculatedSet(Me, MyCalculatedSet, Me.ImageList, Me.ColorSchema, CType(Me, ISuperToolTip))

            Try

                Call FormCalculatedSet.LoadCalculatedSet(MyCalculatedSet)

                Call FormCalculatedSet.ShowDialog(Me)

                If FormCalculatedSet.DialogOk Then
                    SetChangeMade = True
                End If

            Finally
                If Not FormCalculatedSet Is Nothing Then
                    FormCalculatedSet.Dispose()
                End If
            End Try

            ' As with members, the set is written back only after the dialog has been disposed.
            If SetChangeMade Then
                MySetHierarchy.EditCalculatedSet(MyCalculatedSet)
                RaiseEvent ChangesMade(Nothing, EventArgs.Empty)
            End If

        ElseIf MyMenu.Tag.GetType Is GetType(MeasureGroup) Then

        ElseIf MyMenu.Tag.GetType Is GetType(Measure) Then

        ElseIf MyMenu.Tag.GetType Is GetType(NamedSetGroup) Then

        ElseIf MyMenu.Tag.GetType Is GetType(NamedSet) Then

        End If

    End Sub

#End Region

End Class
