' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogParameter

' Moved out of DialogParameter.5.vb: text and button-status handlers nothing wires, written for another design (ButtonStatusChanged as a
' member, IQuery.BreakLevel/Connection, Strings.Right).

    Private Sub txtPrompt_TextChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ButtonStatusChanged()
    End Sub

    Private Sub txtDefaultValue_TextChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myDefaultValue As String
        Dim myQuery As Cube
        Dim myBreakLevel As Integer
        Dim myAllowed As Boolean
        Dim myIsQuery As Boolean

        myDefaultValue = Me.txtDefaultValue.Text
        ' BreakLevel is shifted down by three, so break levels 3 and 5 reach the cube check and 4
        ' hits the empty case; any other value goes straight to the button refresh.
        myBreakLevel = CType(mvarQuery.BreakLevel, Integer) - 3
        Select Case myBreakLevel
            Case 0, 2
                myQuery = Nothing
                ' The connection test comes first so that reading its Cube never touches a missing
                ' connection; the flag is then reused for whether a cube came back.
                myIsQuery = (mvarQuery.Connection IsNot Nothing)
                If myIsQuery Then
                    myQuery = CType(mvarQuery.Connection.Cube, Cube)
                End If
                myIsQuery = (myQuery IsNot Nothing)
                If myIsQuery Then
                    ' This is a case-insensitive suffix test, so "[Geo].members" picks index 8;
                    ' text shorter than the word comes back whole from Strings.Right and fails the
                    ' test.
                    myAllowed = (UCase(Strings.Right(myDefaultValue, Len("MEMBERS"))) = "MEMBERS")
                    If myAllowed Then
                        Me.cmbItemType.SelectedIndex = 8
                    End If
                    myAllowed = (UCase(Strings.Right(myDefaultValue, Len("CHILDREN"))) = "CHILDREN")
                    If myAllowed Then
                        Me.cmbItemType.SelectedIndex = 10
                    End If
                End If
            Case 1
        End Select
        ' Runs on every break level, including those that skip the cube check.
        ButtonStatusChanged()
    End Sub
    ''' <summary>
    ''' Forwards the value selectors' status change to the same refresh the text handlers use.
    ''' </summary>
    Private Sub OnPVSAvailable_ButtonStatusChanged()
        ButtonStatusChanged()
    End Sub

    Private Sub OnPVSDefault_ButtonStatusChanged()
        ButtonStatusChanged()
    End Sub

End Class
End Namespace
