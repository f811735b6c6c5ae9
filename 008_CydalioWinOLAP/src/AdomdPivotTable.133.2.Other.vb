#Region "Cydalio Libraries"
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
#End Region

Partial Public Class AdomdPivotTable

    ''' <summary>
    ''' Runs only for a Hierarchy currently on the rows or columns axis. The dialog is shown
    ''' before the parsed hierarchy is looked up, so a hierarchy missing from the parsed axis is
    ''' found only after the user accepts.
    ''' </summary>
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

        ' GetType compares the exact runtime type, so an object of a type derived from
        ' Hierarchy is rejected here.
        If MyObject.GetType IsNot GetType(Hierarchy) Then
            Exit Sub
        End If

        objHierarchy = MyObject

        'Determine table axis
        TargetAxis = GetTableAxisIndex(objHierarchy)

        ' A hierarchy on neither rows nor columns gets no dialog and no query change.
        If TargetAxis = PivotAxisIndex.None Then
            Exit Sub
        End If

        objFunction = Nothing

        FunctionForm = New Source.FormFunctions(Me.Cube, Me.ColorSchema, Nothing, String.Empty, "", "")

        Using FunctionForm
            FunctionForm.ImageList = Me.ImageList16
            FunctionForm.ShowDialog(Me)

            ' The result must be read inside the Using block, before the form is disposed.
            If FunctionForm.Accepted Then
                objFunction = FunctionForm.ParserFunction
            End If
        End Using

        If objFunction Is Nothing Then
            Exit Sub
        End If

        ParserHierarchy = Nothing
        MyFunctionString = String.Empty

        Select Case TargetAxis
            Case Is = PivotAxisIndex.Rows
                ParserHierarchy = Me.Query.RowsAxis.Hierarchies.Item(objHierarchy.UniqueName)

                ' If the parsed axis has no hierarchy with this UniqueName, the chosen
                ' function is dropped and the query string stays empty, so nothing runs.
                If ParserHierarchy IsNot Nothing Then
                    ParserHierarchy.ParserFunctions.Add(objFunction)
                    ' Update must come before reading QueryString, or the old query would be
                    ' run again without the new function.
                    Call Me.Query.RowsAxis.Update(TargetAxis, False)
                    MyFunctionString = mvarParserBuilder.QueryString
                End If

            Case Is = PivotAxisIndex.Columns
                ParserHierarchy = Me.Query.ColumnsAxis.Hierarchies.Item(objHierarchy.UniqueName)

                If ParserHierarchy IsNot Nothing Then
                    ParserHierarchy.ParserFunctions.Add(objFunction)
                    Call Me.Query.ColumnsAxis.Update(TargetAxis, False)
                    MyFunctionString = mvarParserBuilder.QueryString
                End If

        End Select

        ' An empty string means nothing changed (cancelled dialog or hierarchy not found), so
        ' the query is not run again.
        If String.IsNullOrEmpty(MyFunctionString) Then
            Exit Sub
        End If

        'Execute query
        Call ExecuteQuery(MyFunctionString, False)

    End Sub
    ''' <summary>
    ''' Handles grouping (create), edit and remove of calculated sets. Any other operation
    ''' leaves the query string empty, so nothing runs.
    ''' </summary>
    Private Sub DoCalculatedSetOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)

        Dim MyFunctionString As String
        Dim objCalculatedSet As CalculatedSet
        Dim objHierarchy As Hierarchy
        Dim TargetAxis As Cydalio.Olap.Data.PivotAxisIndex
        Dim FunctionForm As Source.FormCalculatedSet
        Dim objParserHierarchy As ParserHierarchy


        Dim objCalculatedSetP As CalculatedSet
        Dim objHierarchyP As Hierarchy
        Dim bExecuteQuery As Boolean

        Dim RowsAxis As Cydalio.Olap.Data.PivotAxisIndex
        Dim FormCalculatedSet As Source.FormCalculatedSet
        Dim objParserHierarchyP As ParserHierarchy

        Dim objCalculatedSetRemove As CalculatedSet
        Dim objHierarchyColumns As Connectors.Olap.Hierarchy
        Dim objParserHierarchyColumns As ParserHierarchy
        Dim LevelsColumns As Cydalio.Olap.Data.PivotAxisIndex

        ' Every path that does not rebuild the query leaves this empty and ends at the exit
        ' check below.
        MyFunctionString = String.Empty

        Select Case MyOperation
            Case Is = PivotTableOperations.GroupingCalculatedSet

                If MyObject Is Nothing Then
                    Exit Sub
                End If

                ' Exact type match: an object of any other type falls through silently.
                If MyObject.GetType Is GetType(Hierarchy) Then
                    objHierarchy = MyObject

                    'Determine table axis
                    TargetAxis = GetTableAxisIndex(objHierarchy)

                    If TargetAxis = PivotAxisIndex.None Then
                        Exit Sub
                    End If

                    objCalculatedSet = Nothing

                    FunctionForm = New Source.FormCalculatedSet(Me, objHierarchy, Me.ImageList16, Me.ColorSchema, Me)

                    Using FunctionForm
                        ' Passing Nothing puts the form in create mode. The new set is taken
                        ' from the form only when accepted.
                        FunctionForm.CalculatedSet = Nothing
                        FunctionForm.ShowDialog(Me)

                        If FunctionForm.Accepted Then
                            objCalculatedSet = FunctionForm.CalculatedSet
                        End If
                    End Using

                    If objCalculatedSet IsNot Nothing Then
                        objParserHierarchy = Nothing

                        Select Case TargetAxis
                            Case Is = PivotAxisIndex.Rows
                                objParserHierarchy = Me.Query.RowsAxis.Hierarchies.Item(objHierarchy.UniqueName)

                                'Insert Object
                                Call Me.Query.RowsAxis.AddCalculatedSet(objCalculatedSet.Name, True)
                                ' The set is added by name before Update so the rebuilt query
                                ' string includes it.
                                Call Me.Query.RowsAxis.Update(TargetAxis, False)
                                MyFunctionString = mvarParserBuilder.QueryString

                            Case Is = PivotAxisIndex.Columns
                                objParserHierarchy = Me.Query.ColumnsAxis.Hierarchies.Item(objHierarchy.UniqueName)

                                'Insert Object
                                Call Me.Query.ColumnsAxis.AddCalculatedSet(objCalculatedSet.Name, True)
                                Call Me.Query.ColumnsAxis.Update(TargetAxis, False)
                                MyFunctionString = mvarParserBuilder.QueryString

                        End Select
                    End If
                End If

            Case Is = PivotTableOperations.EditCalculatedSet

                If MyObject Is Nothing Then
                    Exit Sub
                End If

                If MyObject.GetType Is GetType(CalculatedSet) Then
                    objCalculatedSetP = MyObject
                    objHierarchyP = CType(MyObject, CalculatedSet).ParentHierarchy

                    If objHierarchyP Is Nothing Then
                        Exit Sub
                    End If

                    'Determine current fields axis
                    RowsAxis = GetTableAxisIndex(objHierarchyP)
                    ' Cleared before the dialog so a cancelled edit never reruns the query.
                    bExecuteQuery = False

                    If RowsAxis = PivotAxisIndex.None Then
                        Exit Sub
                    End If

                    FormCalculatedSet = New Source.FormCalculatedSet(Me, objCalculatedSetP, Me.ImageList16, Me.ColorSchema, Me)

                    Using FormCalculatedSet
                        ' No result is read back from the dialog. The rebuild relies on the
                        ' same set object that was handed to the form.
                        FormCalculatedSet.CalculatedSet = objCalculatedSetP
                        FormCalculatedSet.ShowDialog(Me)

                        If FormCalculatedSet.Accepted Then
                            bExecuteQuery = True
                        End If
                    End Using

                    If bExecuteQuery Then
                        objParserHierarchyP = Nothing

                        Select Case RowsAxis
                            Case Is = PivotAxisIndex.Rows
                                objParserHierarchyP = Me.Query.RowsAxis.Hierarchies.Item(objHierarchyP.UniqueName)
                                ' Edit and remove call Update with True, while adding a
                                ' function or a set passes False.
                                Call Me.Query.RowsAxis.Update(RowsAxis, True)
                                MyFunctionString = mvarParserBuilder.QueryString

                            Case Is = PivotAxisIndex.Columns
                                objParserHierarchyP = Me.Query.ColumnsAxis.Hierarchies.Item(objHierarchyP.UniqueName)
                                Call Me.Query.ColumnsAxis.Update(RowsAxis, True)
                                MyFunctionString = mvarParserBuilder.QueryString

                        End Select
                    End If
                End If

            Case Is = PivotTableOperations.RemoveCalculatedSet

                If MyObject Is Nothing Then
                    Exit Sub
                End If

                If MyObject.GetType Is GetType(CalculatedSet) Then
                    objCalculatedSetRemove = MyObject
                    objHierarchyColumns = CType(MyObject, CalculatedSet).ParentHierarchy

                    If objHierarchyColumns Is Nothing Then
                        Exit Sub
                    End If

                    'Determine table axis
                    LevelsColumns = GetTableAxisIndex(objHierarchyColumns)
                    ' There is no None check here. An axis other than rows or columns matches
                    ' no Case, the string stays empty, and nothing is removed or run.
                    objParserHierarchyColumns = Nothing

                    Select Case LevelsColumns
                        Case Is = PivotAxisIndex.Rows
                            objParserHierarchyColumns = Me.Query.RowsAxis.Hierarchies.Item(objHierarchyColumns.UniqueName)

                            'remove
                            Call Me.Query.RowsAxis.RemoveCalculatedSet(objCalculatedSetRemove)
                            Call Me.Query.RowsAxis.Update(LevelsColumns, True)
                            MyFunctionString = mvarParserBuilder.QueryString

                        Case Is = PivotAxisIndex.Columns
                            objParserHierarchyColumns = Me.Query.ColumnsAxis.Hierarchies.Item(objHierarchyColumns.UniqueName)

                            'remove
                            Call Me.Query.ColumnsAxis.RemoveCalculatedSet(objCalculatedSetRemove)
                            Call Me.Query.ColumnsAxis.Update(LevelsColumns, True)
                            MyFunctionString = mvarParserBuilder.QueryString

                    End Select
                End If
        End Select

        If String.IsNullOrEmpty(MyFunctionString) Then
            Exit Sub
        End If

        'Execute query
        Call ExecuteQuery(MyFunctionString, False)

    End Sub

End Class
