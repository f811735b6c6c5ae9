' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.

Namespace Win.OLAP.Source
Partial Class FormFunctions

' Moved out of FormFunctions.11.vb: members that nothing reaches (no caller and no handler wiring them), written for another
' designer of the dialog (controls and helpers its InitializeComponent does not create).

    ''' <summary>
    ''' Returns False when focus could not be moved to the component.
    ''' </summary>
    Friend Shared Function FocusComponent(a As Object) As Boolean
        Return CType(a, C1.Win.C1InputPanel.InputComponent).Focus()
    End Function

' Moved out of FormFunctions.11.vb: GetMeasuresByCaption hands on to MeasuresByCaption, moved out with the design it belongs to.
    Friend Shared Function GetMeasuresByCaption(a As Object) As Object
        Return CType(a, FormFunctions).MeasuresByCaption
    End Function

' Moved out of FormFunctions.11.vb: CallSelectedFunction, which nothing calls, and whose SelectedFunction moved to FormFunctions.5.Other.vb.
    Friend Shared Sub CallSelectedFunction(a As Object)
        CType(a, FormFunctions).SelectedFunction()
    End Sub

End Class
End Namespace
