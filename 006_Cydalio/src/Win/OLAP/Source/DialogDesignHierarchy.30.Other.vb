' Moved line for line out of DialogDesignHierarchy.30.vb (Left out): written for another designer of the dialog (controls and helpers its InitializeComponent does not create) and reached by nothing in the build.
Imports Microsoft.VisualBasic
Imports System
Imports Cydalio.Common
Imports System.Drawing
Imports System.Resources
Imports System.Windows.Forms
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Namespace Win.OLAP.Source
    Partial Public Class DialogDesignHierarchy

        ''' <summary>
        ''' Builds a calculated set from the members chosen for the sets. The set list is made
        ''' explicit and the pending item written back first. The parser's condition statement then
        ''' becomes the starting expression of the calculated-set editor, and a set the user accepts
        ''' is added to the hierarchy.
        ''' </summary>
        Private Sub MenuFileSave_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)

            Dim _Ex As System.Exception
            ' An exception thrown by any step below is caught and dropped, so the save ends
            ' silently and keeps whatever was already added.
            Try

                Me.mvAssignedOlapSets.SetExplicit()

                ' Both calls come before the Count test, so that test sees the list in the state
                ' these calls leave it.
                Me.FlushLastItem()

                If (Me.mvAssignedOlapSets.Count > 0) Then

                    Dim _ParserMembers As OlapParser.Parser = GetSetsSelection(PivotAxisIndex.OlapSets, Me.mvAssignedOlapSets, True)

                    Dim _SelectedMembersSet As String = String.Empty
                    ' The expression is taken only when the parser holds a reference on the
                    ' OlapSets axis; otherwise it stays empty and the method returns without
                    ' opening the editor.
                    If _ParserMembers.HasReference(PivotAxisIndex.OlapSets, False) Then
                        _SelectedMembersSet = _ParserMembers.ConditionStatement
                    End If

                    If String.IsNullOrEmpty(_SelectedMembersSet) Then
                        Return
                    End If

                    Dim _CalcSet As Cydalio.Connectors.Olap.CalculatedSet = Nothing

                    ' _CalcSet is set only on Accepted, so a cancelled editor leaves it Nothing
                    ' and nothing is added. The reference is read before Using disposes the form.
                    Using _FormDefineSet As New FormCalculatedSet(Me, Me.Hierarchy, ImageList16, Me.ColorSchema, Me)

                        _FormDefineSet.Init(Nothing)
                        _FormDefineSet.ExpressionEditor.Text = _SelectedMembersSet
                        _FormDefineSet.ShowDialog(Me)
                        If _FormDefineSet.Accepted Then
                            _CalcSet = _FormDefineSet.CalculatedSet
                        End If

                    End Using

                    If Not _CalcSet Is Nothing Then
                        Me.Hierarchy.AddCalculatedSet(_CalcSet)
                    End If

                End If


            Catch _Ex

            End Try

        End Sub

End Class
End Namespace
