' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Objects
Imports Cydalio.Common.Functions.Utilities
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class FormCalculatedSet

' Moved out of FormCalculatedSet.7.vb: the File menu's Generate and Save handlers, which nothing wires, written for another designer (TextBoxCalculatedSet, MemberType) and another member picker (DialogSelectFilterMembers.FormulaParser/FormulaExpression, Hierarchy.SaveCalculatedSet)

    Private Sub MenuFileGenerate_Click(ByVal MySender As Object, ByVal e As EventArgs)

        Dim mvarFormulaExpression As String
        Dim mvarFormulaParser As Cydalio.OlapParser.ParserObjects
        Dim mvarFilterMembers As DialogSelectFilterMembers

        ' Generating needs a hierarchy with at least one member. Otherwise it returns without
        ' showing anything.
        If (mvarHierarchy Is Nothing) Then

            Exit Sub

        End If

        If (mvarHierarchy.Members Is Nothing) Then

            Exit Sub

        End If

        If (mvarHierarchy.Members.Count <= 0) Then

            Exit Sub

        End If

        mvarFormulaParser = New Cydalio.OlapParser.ParserObjects()

        mvarFormulaExpression = String.Empty

        '	Create a New Dialog:
        '	--------------------

        mvarFilterMembers = New DialogSelectFilterMembers(mvarHierarchy, Me.MemberType, True)

        Try

            '	Process the Dialog:
            '	-------------------

            With mvarFilterMembers

                .ImageList = Me.ImageList16

                .MultiSelect = True

                .ShowDialog(Me)

                If .DialogOk Then

                    ' Results are taken only when the user confirmed. On cancel the parser stays
                    ' the empty one created above, so nothing is inserted.
                    mvarFormulaParser = .FormulaParser

                    mvarFormulaExpression = .FormulaExpression

                End If

            End With

        Finally

            ' Disposed in Finally so the selection dialog is released even if showing it or
            ' reading its results throws.
            If (Not mvarFilterMembers Is Nothing) Then

                mvarFilterMembers.Dispose()

            End If

        End Try

        '	Insert the Selected Members into the Formula:
        '	---------------------------------------------

        If (mvarFormulaParser IsNot Nothing) AndAlso (mvarFormulaParser.Count > 0) AndAlso Not String.IsNullOrEmpty(mvarFormulaExpression) Then

            ' Reached only with at least one parsed member and a non-empty expression.
            mvarFormulaExpression = FormatExpression(mvarFormulaExpression)

            ' Inserts at the caret and keeps the existing formula text.
            Me.TextBoxCalculatedSet.ActiveTextAreaControl.TextArea.InsertString(mvarFormulaExpression)

        End If

    End Sub

    Private Sub MenuFileSave_Click(ByVal MySender As Object, ByVal e As EventArgs)

        Dim mvarErr As Boolean

        mvarErr = (mvarHierarchy Is Nothing)

        If (mvarErr = True) Then

            Exit Sub

        End If

        mvarErr = Not Me.PrepareCalculatedSet()

        If (mvarErr = True) Then

            Exit Sub

        End If

        mvarErr = (mvarCalculatedSet Is Nothing)

        If (mvarErr = True) Then

            Exit Sub

        End If

        ' Saving does not close the dialog or change the confirmed flag.
        mvarHierarchy.SaveCalculatedSet(mvarCalculatedSet)

    End Sub
End Class
End Namespace
