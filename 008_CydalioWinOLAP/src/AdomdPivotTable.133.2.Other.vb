' Adds, edits or removes a calculated set on the pivot table's row or column axis, then runs the
' query again. For grouping, the object passed in must be exactly a Hierarchy. For edit and
' remove, it must be exactly a CalculatedSet. Grouping and editing first open a modal
' FormCalculatedSet dialog, and they go on only if the user accepted it. Once the query axis has
' been changed and updated, the text in mvarParserBuilder.QueryString is passed to ExecuteQuery.
' Any path that never reaches an axis update leaves that text empty, and no query runs.
#Region "Cydalio Libraries"
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
#End Region

Partial Public Class AdomdPivotTable

    ''' <summary>
    ''' MyOperation selects the branch, and the runtime type MyObject must have depends on it. An
    ''' operation other than the three handled here matches no Case, so the string stays empty and
    ''' the method returns without querying.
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

        ' Starting empty is what makes the final guard work: only a completed axis update assigns
        ' a non-empty query text.
        MyFunctionString = String.Empty

        Select Case MyOperation
            Case Is = PivotTableOperations.GroupingCalculatedSet

                If MyObject Is Nothing Then
                    Exit Sub
                End If

                ' GetType Is compares exact runtime types, so an instance of a class derived from
                ' Hierarchy does not match and the branch is skipped without any message.
                If MyObject.GetType Is GetType(Hierarchy) Then
                    objHierarchy = MyObject

                    'Determine table axis
                    TargetAxis = GetTableAxisIndex(objHierarchy)

                    ' None means the hierarchy sits on neither rows nor columns, so there is no
                    ' axis to place the new set on.
                    If TargetAxis = PivotAxisIndex.None Then
                        Exit Sub
                    End If

                    objCalculatedSet = Nothing

                    ' The dialog is opened for a new set on this hierarchy. Using disposes it
                    ' after ShowDialog returns, which is why the accepted CalculatedSet is copied
                    ' out inside the block.
                    FunctionForm = New Source.FormCalculatedSet(Me, objHierarchy, Me.ImageList16, Me.ColorSchema, Me)

                    Using FunctionForm
                        FunctionForm.CalculatedSet = Nothing
                        FunctionForm.ShowDialog(Me)

                        ' Cancelling leaves objCalculatedSet Nothing. That skips the axis update
                        ' and, through the empty string, the query.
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
                                ' The set is registered on the axis by name first and the axis is
                                ' updated second. QueryString is read only after both calls.
                                ' Grouping passes False to Update, while edit and remove pass
                                ' True.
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
                    ' The set's ParentHierarchy decides which axis is refreshed. A set without one
                    ' cannot be located and is ignored.
                    objHierarchyP = CType(MyObject, CalculatedSet).ParentHierarchy

                    If objHierarchyP Is Nothing Then
                        Exit Sub
                    End If

                    'Determine current fields axis
                    RowsAxis = GetTableAxisIndex(objHierarchyP)
                    bExecuteQuery = False

                    If RowsAxis = PivotAxisIndex.None Then
                        Exit Sub
                    End If

                    ' The dialog receives the existing set object, and nothing is read back from
                    ' it afterwards. Only Accepted decides whether the axis is refreshed and the
                    ' query rerun.
                    FormCalculatedSet = New Source.FormCalculatedSet(Me, objCalculatedSetP, Me.ImageList16, Me.ColorSchema, Me)

                    Using FormCalculatedSet
                        FormCalculatedSet.CalculatedSet = objCalculatedSetP
                        FormCalculatedSet.ShowDialog(Me)

                        If FormCalculatedSet.Accepted Then
                            bExecuteQuery = True
                        End If
                    End Using

                    If bExecuteQuery Then
                        objParserHierarchyP = Nothing

                        ' Unlike grouping, nothing is added here; the axis holding the edited set
                        ' is only updated.
                        Select Case RowsAxis
                            Case Is = PivotAxisIndex.Rows
                                objParserHierarchyP = Me.Query.RowsAxis.Hierarchies.Item(objHierarchyP.UniqueName)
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

        ' An empty string here means the type did not match, the dialog was cancelled, the axis
        ' was neither rows nor columns, or the operation was not one of the three.
        If String.IsNullOrEmpty(MyFunctionString) Then
            Exit Sub
        End If

        'Execute query
        Call ExecuteQuery(MyFunctionString, False)

    End Sub

End Class
