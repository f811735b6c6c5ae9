' Creates, edits or removes a calculated set on a pivot table axis, then re-runs the query. A
' single routine branches on the requested operation. Each branch finds the axis of the hierarchy
' and updates the column or row parser held by ParserBuilder. It then re-prepares that parser's
' MDX and reads the query text back from the builder. Create and Edit show a modal dialog first
' and go on only when it returns OK, and the query runs only if some branch produced non-empty
' text.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls

Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region " Private Subs "

    ''' <summary>
    ''' MyObject must be a Hierarchy for Create, or a CalculatedSet for Edit and Remove. Any other
    ''' type, or Nothing, leaves the query text empty, so nothing runs.
    ''' </summary>
    Private Sub DoCalculatedSetOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        Dim mvarMDSource As String
        Dim mvarCalculatedSet As Cydalio.Connectors.Olap.CalculatedSet
        Dim mvarHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim mvarIndex As Cydalio.Olap.Data.PivotAxisIndex
        Dim mvarFormCalculatedSet As Cydalio.Win.OLAP.Source.FormCalculatedSet
        Dim mvarParserHierarchy As Cydalio.OlapParser.ParserHierarchy
        Dim mvarOldCalculatedSet As Cydalio.Connectors.Olap.CalculatedSet
        Dim mvarOldHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim muHasMembers As Boolean
        Dim mvarOldIndex As Cydalio.Olap.Data.PivotAxisIndex
        Dim mvarOldFormCalculatedSet As Cydalio.Win.OLAP.Source.FormCalculatedSet
        Dim mvarOldParserHierarchy As Cydalio.OlapParser.ParserHierarchy
        Dim mvarRemoveCalculatedSet As Cydalio.Connectors.Olap.CalculatedSet
        Dim mvarRemoveHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim mvarRemoveParserHierarchy As Cydalio.OlapParser.ParserHierarchy
        Dim mvarRemoveIndex As Cydalio.Olap.Data.PivotAxisIndex

        ' Empty text means "nothing to execute". It stays empty when a dialog is cancelled or the
        ' axis matches neither Columns nor Rows.
        mvarMDSource = String.Empty

        Select Case MyOperation
            Case PivotTableOperations.CalculatedSet_Create
                If MyObject Is Nothing Then Exit Sub

                ' This is an exact type comparison, so an object of a type derived from Hierarchy
                ' does not qualify.
                If MyObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                    mvarHierarchy = MyObject
                    mvarIndex = Me.GetTableAxisIndex(mvarHierarchy)
                    ' None means the hierarchy is not placed on a table axis, so there is no
                    ' parser to add the new set to.
                    If mvarIndex = Cydalio.Olap.Data.PivotAxisIndex.None Then Exit Sub

                    ' This is reset so that a cancelled dialog leaves Nothing and skips the parser
                    ' update below.
                    mvarCalculatedSet = Nothing
                    mvarFormCalculatedSet = New Cydalio.Win.OLAP.Source.FormCalculatedSet(Me, mvarHierarchy, Me.ImageList16, Me.ColorSchema, Me)
                    Try
                        ' The dialog starts with no existing set. Its result is read only when
                        ' DialogOk is true.
                        mvarFormCalculatedSet.CalculatedSet = Nothing
                        mvarFormCalculatedSet.ShowDialog(Me)

                        If mvarFormCalculatedSet.DialogOk Then
                            mvarCalculatedSet = mvarFormCalculatedSet.CalculatedSet
                        End If
                    Finally
                        ' Disposal sits in Finally so the form is released even if ShowDialog
                        ' throws. The result was already read above.
                        If Not mvarFormCalculatedSet Is Nothing Then mvarFormCalculatedSet.Dispose()
                    End Try

                    If Not mvarCalculatedSet Is Nothing Then
                        mvarParserHierarchy = Nothing
                        Select Case mvarIndex
                            Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                                mvarParserHierarchy = Me.ParserBuilder.ColumnParser.ParserHierarchies(mvarHierarchy.UniqueName)
                                ' The set is added before PrepareMdx so that the prepared MDX
                                ' includes it. Preparing first would leave it out of the query.
                                Me.ParserBuilder.ColumnParser.AddParserObject(New ParserObject(mvarCalculatedSet), True)
                                Me.ParserBuilder.ColumnParser.PrepareMdx(mvarIndex, False)

                                ' The builder is converted to a string, and that string becomes
                                ' the query text executed at the end of the method.
                                mvarMDSource = CStr(Me.mvarParserBuilder)
                            Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                                mvarParserHierarchy = Me.ParserBuilder.RowParser.ParserHierarchies(mvarHierarchy.UniqueName)
                                Me.ParserBuilder.RowParser.AddParserObject(New ParserObject(mvarCalculatedSet), True)
                                Me.ParserBuilder.RowParser.PrepareMdx(mvarIndex, False)

                                mvarMDSource = CStr(Me.mvarParserBuilder)
                        End Select
                    End If
                End If
            Case PivotTableOperations.CalculatedSet_Edit
                If MyObject Is Nothing Then Exit Sub

                If MyObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
                    mvarOldCalculatedSet = MyObject
                    ' The owning hierarchy comes from the set's Heirarchy property. Without it,
                    ' the axis cannot be resolved.
                    mvarOldHierarchy = CType(MyObject, Cydalio.Connectors.Olap.CalculatedSet).Heirarchy
                    If mvarOldHierarchy Is Nothing Then Exit Sub

                    mvarOldIndex = Me.GetTableAxisIndex(mvarOldHierarchy)
                    ' This flag only records whether the edit dialog was accepted.
                    muHasMembers = False
                    If mvarOldIndex = Cydalio.Olap.Data.PivotAxisIndex.None Then Exit Sub

                    ' The dialog is built around the existing set rather than a hierarchy, and
                    ' receives that same instance through CalculatedSet.
                    mvarOldFormCalculatedSet = New Cydalio.Win.OLAP.Source.FormCalculatedSet(Me, mvarOldCalculatedSet, Me.ImageList16, Me.ColorSchema, Me)
                    Try
                        mvarOldFormCalculatedSet.CalculatedSet = mvarOldCalculatedSet
                        mvarOldFormCalculatedSet.ShowDialog(Me)

                        If mvarOldFormCalculatedSet.DialogOk Then
                            muHasMembers = True
                        End If
                    Finally
                        If Not mvarOldFormCalculatedSet Is Nothing Then mvarOldFormCalculatedSet.Dispose()
                    End Try

                    ' Unlike Create, nothing is added to the parser here. It is only re-prepared,
                    ' with True as the second argument.
                    If muHasMembers Then
                        mvarOldParserHierarchy = Nothing
                        Select Case mvarOldIndex
                            Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                                mvarOldParserHierarchy = Me.ParserBuilder.ColumnParser.ParserHierarchies(mvarOldHierarchy.UniqueName)
                                Me.ParserBuilder.ColumnParser.PrepareMdx(mvarOldIndex, True)

                                mvarMDSource = CStr(Me.mvarParserBuilder)
                            Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                                mvarOldParserHierarchy = Me.ParserBuilder.RowParser.ParserHierarchies(mvarOldHierarchy.UniqueName)
                                Me.ParserBuilder.RowParser.PrepareMdx(mvarOldIndex, True)

                                mvarMDSource = CStr(Me.mvarParserBuilder)
                        End Select
                    End If
                End If
            Case PivotTableOperations.CalculatedSet_Remove
                If MyObject Is Nothing Then Exit Sub

                If MyObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
                    mvarRemoveCalculatedSet = MyObject
                    mvarRemoveHierarchy = CType(MyObject, Cydalio.Connectors.Olap.CalculatedSet).Heirarchy
                    If mvarRemoveHierarchy Is Nothing Then Exit Sub

                    ' There is no early exit for None here. An axis that is neither Columns nor
                    ' Rows matches no case, so the parsers stay unchanged and no query runs.
                    mvarRemoveIndex = Me.GetTableAxisIndex(mvarRemoveHierarchy)
                    mvarRemoveParserHierarchy = Nothing
                    Select Case mvarRemoveIndex
                        Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                            mvarRemoveParserHierarchy = Me.ParserBuilder.ColumnParser.ParserHierarchies(mvarRemoveHierarchy.UniqueName)
                            ' The set is removed before PrepareMdx so that the rebuilt MDX no
                            ' longer contains it.
                            Me.ParserBuilder.ColumnParser.RemoveCalculatedSet(mvarRemoveCalculatedSet)
                            Me.ParserBuilder.ColumnParser.PrepareMdx(mvarRemoveIndex, True)

                            mvarMDSource = CStr(Me.mvarParserBuilder)
                        Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                            mvarRemoveParserHierarchy = Me.ParserBuilder.RowParser.ParserHierarchies(mvarRemoveHierarchy.UniqueName)
                            Me.ParserBuilder.RowParser.RemoveCalculatedSet(mvarRemoveCalculatedSet)
                            Me.ParserBuilder.RowParser.PrepareMdx(mvarRemoveIndex, True)

                            mvarMDSource = CStr(Me.mvarParserBuilder)
                    End Select
                End If
        End Select

        ' For example, a Create on a Rows hierarchy with the dialog accepted fills the text, and
        ' the query runs. If the dialog is cancelled, the text stays empty and nothing executes.
        If Not String.IsNullOrEmpty(mvarMDSource) Then
            Me.ExecuteQuery(mvarMDSource, False)
        End If
    End Sub

#End Region

End Class
