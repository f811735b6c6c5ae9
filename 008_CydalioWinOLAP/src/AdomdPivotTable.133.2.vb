' Two private pivot-table actions: a menu handler that passes a calculated member on for editing,
' and an operation that adds a user-chosen function to a hierarchy and re-runs the query. The
' second finds the hierarchy's axis, shows the function dialog, adds the result to that axis's
' parser in mvarParserBuilder, then rebuilds the MDX from the builder and executes it. A missing
' object, a cancelled dialog or an unmatched hierarchy ends it early with nothing changed.
#Region "Cydalio Libraries"
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
#End Region

Partial Public Class AdomdPivotTable

    Inherits PivotTable

#Region "Private Methods"



    Private Sub OnEditCalculatedMember(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim iMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)

        If iMenuItem Is Nothing Then
            Exit Sub
        End If

        With iMenuItem
            If .Tag Is Nothing Then
                Exit Sub

            Else
                ' The exact-type comparison only accepts a CalculatedMember itself, so a Tag
                ' holding a subclass is ignored like any other value.
                If .Tag.GetType Is GetType(CalculatedMember) Then
                    Me.DoCalculatedMemberOperation(PivotTableOperations.CalculatedMember_Edit, .Tag)

                Else
                    Exit Sub
                End If

            End If

        End With

    End Sub
    Private Sub DoHierarchyFunctionOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)

        Dim ParserHierarchy As Cydalio.OlapParser.ParserHierarchy

        Dim objHierarchy As Hierarchy
        Dim objFunction As ParserFunction


        Dim TargetAxis As Cydalio.Olap.Data.PivotAxisIndex
        Dim FunctionForm As Cydalio.Win.OLAP.Source.FormFunctions
        Dim MyFunctionString As String

        If MyObject Is Nothing Then
            Exit Sub
        End If

        If MyObject.GetType IsNot GetType(Hierarchy) Then
            Exit Sub
        End If

        objHierarchy = MyObject

        'Determine table axis
        TargetAxis = GetTableAxisIndex(objHierarchy)

        ' A hierarchy on no axis has no parser to add a function to.
        If TargetAxis = PivotAxisIndex.None Then
            Exit Sub
        End If

        objFunction = Nothing

        ' The dialog gets no preset function, and Using disposes it once the chosen function has
        ' been read.
        FunctionForm = New Source.FormFunctions(Me.Cube, Me.ColorSchema, Nothing, String.Empty, "", "")

        Using FunctionForm
            FunctionForm.ShowDialog(Me)

            ' Cancelling leaves objFunction as Nothing, which ends the method below.
            If FunctionForm.DialogOk Then
                objFunction = FunctionForm.ParserFunction
            End If
        End Using

        If objFunction Is Nothing Then
            Exit Sub
        End If

        ParserHierarchy = Nothing
        MyFunctionString = String.Empty

        ' Only rows and columns are handled, so for any other axis MyFunctionString stays empty
        ' and no query runs.
        Select Case TargetAxis
            Case Is = PivotAxisIndex.Rows
                ' The lookup is by unique name, and a hierarchy the row parser doesn't hold gets
                ' no function.
                ParserHierarchy = mvarParserBuilder.RowParser.ParserHierarchies(objHierarchy.UniqueName)

                If ParserHierarchy IsNot Nothing Then
                    ParserHierarchy.ParserFunctions.Add(objFunction)
                    ' The axis is prepared before the builder's MDX is read, or the old query would be
                    ' run again without the new function.
                    Call mvarParserBuilder.RowParser.PrepareMdx(TargetAxis, False)
                    ' The whole builder, not only this axis, is turned into the query text.
                    MyFunctionString = CStr(mvarParserBuilder)
                End If

            Case Is = PivotAxisIndex.Columns
                ParserHierarchy = mvarParserBuilder.ColumnParser.ParserHierarchies(objHierarchy.UniqueName)

                If ParserHierarchy IsNot Nothing Then
                    ParserHierarchy.ParserFunctions.Add(objFunction)
                    Call mvarParserBuilder.ColumnParser.PrepareMdx(TargetAxis, False)
                    MyFunctionString = CStr(mvarParserBuilder)
                End If

        End Select

        If String.IsNullOrEmpty(MyFunctionString) Then
            Exit Sub
        End If

        'Execute query
        Call ExecuteQuery(MyFunctionString, False)

    End Sub

#End Region
End Class
