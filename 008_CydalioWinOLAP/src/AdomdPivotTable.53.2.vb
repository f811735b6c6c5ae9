' Turns the current pivot query into MDX text, and lets the user save one hierarchy's current
' selection as a calculated set or a named set. GetTupleMDX reads the column or row axis of the
' cached cell set in mvarCellSet. When the matching pivot axis holds more than one hierarchy, it
' writes every position as a bracketed tuple of member unique names; otherwise it returns that
' axis's stored MDX. OnExportSet_MyRepository finds which table axis the hierarchy is on and takes
' its set expression from the column or row parser. It then opens the matching dialog and stores
' the result only when the user confirms it.
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Cell set axis 0 is read as columns and axis 1 as rows. Any exception is caught silently, so
    ''' the caller gets whatever text was built up to that point. That can be an empty string or a
    ''' cut-off list. For example, two column positions with members [A].[x],[B].[y] and
    ''' [A].[x2],[B].[y2] give "([A].[x],[B].[y]),([A].[x2],[B].[y2])".
    ''' </summary>
    Private Function GetTupleMDX(ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex) As String
        Dim MyResults As New System.Text.StringBuilder
        Try
            Dim mvarColumnsAxis As Axis
            Dim MyTupleMDX As String
            Dim memberPos As Position
            Dim mem As Member
            Dim mvarRowsAxis As Axis
            Dim sTuple As String
            Dim iPos As Position
            Dim iMem As Member

            Dim iPositions As PositionCollection.Enumerator
            Dim iMembers As MemberCollection.Enumerator
            Dim jPositions As PositionCollection.Enumerator
            Dim jMembers As MemberCollection.Enumerator

            Select Case MyPivotAxisIndex
                Case Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn
                    mvarColumnsAxis = Nothing

                    ' The axis count is checked before indexing, so a cell set with no axes
                    ' returns an empty string and does not throw.
                    If mvarCellSet.Axes.Count > 0 Then
                        mvarColumnsAxis = mvarCellSet.Axes(0)
                    End If

                    If Not mvarColumnsAxis Is Nothing Then
                        If Not mvarColumnsAxis.Set Is Nothing Then
                            If Not mvarColumnsAxis.Set.Tuples Is Nothing Then
                                If mvarColumnsAxis.Set.Tuples.Count > 0 Then
                                    ' With one hierarchy on the axis, the axis's own MDX is
                                    ' enough. Tuples are only listed when hierarchies are crossed
                                    ' on the axis, because a plain member list could not show that
                                    ' pairing.
                                    If Me.PivotData.PivotAxes(0).PivotHierarchies.Count > 1 Then
                                        iPositions = mvarColumnsAxis.Positions.GetEnumerator

                                        Do While iPositions.MoveNext
                                            memberPos = iPositions.Current

                                            ' The builder is empty only before the first tuple. So
                                            ' the comma goes between tuples, never before the
                                            ' first one or after the last one.
                                            If Not String.IsNullOrEmpty(MyResults.ToString) Then
                                                MyResults.Append(",")
                                            End If

                                            MyResults.Append("(")

                                            MyTupleMDX = String.Empty

                                            iMembers = memberPos.Members.GetEnumerator

                                            Do While iMembers.MoveNext
                                                mem = iMembers.Current

                                                ' The same empty-string test separates the member
                                                ' names inside one tuple.
                                                If Not String.IsNullOrEmpty(MyTupleMDX) Then
                                                    MyTupleMDX = MyTupleMDX & ","
                                                End If

                                                MyTupleMDX = MyTupleMDX & mem.UniqueName
                                            Loop

                                            MyResults.Append(MyTupleMDX)
                                            MyResults.Append(")")
                                        Loop
                                    Else
                                        MyResults.Append(Me.PivotData.PivotAxes(0).MDX)
                                    End If
                                End If
                            End If
                        End If
                    End If

                Case Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow
                    mvarRowsAxis = Nothing

                    ' A row axis exists only when the cell set has at least two axes. A one-axis
                    ' result gives an empty string for rows.
                    If mvarCellSet.Axes.Count > 1 Then
                        mvarRowsAxis = mvarCellSet.Axes(1)
                    End If

                    If Not mvarRowsAxis Is Nothing Then
                        If Not mvarRowsAxis.Set Is Nothing Then
                            If Not mvarRowsAxis.Set.Tuples Is Nothing Then
                                If mvarRowsAxis.Set.Tuples.Count > 0 Then
                                    ' Same single-hierarchy shortcut as the column branch, using
                                    ' pivot axis 1.
                                    If Me.PivotData.PivotAxes(1).PivotHierarchies.Count > 1 Then
                                        jPositions = mvarRowsAxis.Positions.GetEnumerator

                                        Do While jPositions.MoveNext
                                            iPos = jPositions.Current

                                            If Not String.IsNullOrEmpty(MyResults.ToString) Then
                                                MyResults.Append(",")
                                            End If

                                            MyResults.Append("(")

                                            sTuple = String.Empty

                                            jMembers = iPos.Members.GetEnumerator

                                            Do While jMembers.MoveNext
                                                iMem = jMembers.Current

                                                If Not String.IsNullOrEmpty(sTuple) Then
                                                    sTuple = sTuple & ","
                                                End If

                                                sTuple = sTuple & iMem.UniqueName
                                            Loop

                                            MyResults.Append(sTuple)
                                            MyResults.Append(")")
                                        Loop
                                    Else
                                        MyResults.Append(Me.PivotData.PivotAxes(1).MDX)
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select
        Catch ex As Exception
        End Try
        Return MyResults.ToString
    End Function

    ''' <summary>
    ''' Each guard below ends the method silently with no message. The guards cover a null object, a
    ''' wrong type, a hierarchy on neither axis, no parser builder, and no parser entry for the
    ''' hierarchy.
    ''' </summary>
    Private Sub OnExportSet_MyRepository(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        Dim ResultHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim MySetMDX As String
        Dim ParserHierarchy As Cydalio.OlapParser.ParserHierarchy
        Dim Axis As Cydalio.Olap.Data.PivotAxisIndex
        Dim tmpCalculatedSet As Cydalio.Connectors.Olap.CalculatedSet

        Dim FormCalcSet As Cydalio.Win.OLAP.Source.FormCalculatedSet
        Dim Hierarchies As Cydalio.Connectors.Olap.Hierarchies
        Dim NamedSet As Cydalio.Connectors.Olap.NamedSet
        Dim NamedSetGroup As Cydalio.Connectors.Olap.NamedSetGroup
        Dim FormNamedSet As Cydalio.Win.OLAP.Source.FormNamedSet

        If MyObject Is Nothing Then
            Return
        End If

        ' Compares the exact runtime type, so an object of a type derived from Hierarchy is also
        ' rejected.
        If Not MyObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
            Return
        End If

        ResultHierarchy = CType(MyObject, Cydalio.Connectors.Olap.Hierarchy)

        Axis = Me.GetTableAxisIndex(ResultHierarchy)

        If Axis = Cydalio.Olap.Data.PivotAxisIndex.AxisNone Then
            Return
        End If

        If mvarParserBuilder Is Nothing Then
            Return
        End If

        ParserHierarchy = Nothing
        MySetMDX = String.Empty

        ' Parser entries are looked up by the hierarchy's unique name in the parser for that
        ' hierarchy's own axis.
        Select Case Axis
            Case Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn
                ParserHierarchy = Me.ParserBuilder.ColumnParser.ParserHierarchies.Item(ResultHierarchy.UniqueName)
            Case Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow
                ParserHierarchy = Me.ParserBuilder.RowParser.ParserHierarchies.Item(ResultHierarchy.UniqueName)
        End Select

        If ParserHierarchy Is Nothing Then
            Return
        End If

        ' When parser members exist, the parser's expression is used. Otherwise the unique name is
        ' wrapped in "{|" and "}|". For example, [Time].[Year] becomes "{|[Time].[Year]}|".
        If ParserHierarchy.ParserMembers.Count > 0 Then
            MySetMDX = MySetMDX & ParserHierarchy.Expression
        Else
            MySetMDX = MySetMDX & "{|"
            MySetMDX = MySetMDX & ParserHierarchy.UniqueName
            MySetMDX = MySetMDX & "}|"
        End If

        ' Only the expression branch can leave this empty, when the parser's Expression is empty.
        ' The wrapped branch always produces text.
        If String.IsNullOrEmpty(MySetMDX) Then
            Return
        End If

        Select Case MyOperation
            Case PivotTableOperations.ExportCalculatedSet_Local
                tmpCalculatedSet = Nothing

                FormCalcSet = New Cydalio.Win.OLAP.Source.FormCalculatedSet(Me, ResultHierarchy, ImageList16, Me.ColorSchema, Me)
                Try
                    ' The dialog starts from a new calculated set bound to ResultHierarchy, with
                    ' the expression in upper case.
                    FormCalcSet.LoadCalculatedSet(New Cydalio.Connectors.Olap.CalculatedSet(ResultHierarchy) With {.Expression = UCase(MySetMDX)})
                    FormCalcSet.ShowDialog(Me)

                    ' The result is read before the Finally block disposes the form. A cancelled
                    ' dialog leaves tmpCalculatedSet as Nothing.
                    If FormCalcSet.DialogOk Then
                        tmpCalculatedSet = FormCalcSet.CalculatedSet
                    End If
                Finally
                    If Not FormCalcSet Is Nothing Then
                        FormCalcSet.Dispose()
                    End If
                End Try

                ' The set is attached to the hierarchy only after the form is gone, and only on
                ' confirmation.
                If Not tmpCalculatedSet Is Nothing Then
                    ResultHierarchy.AddCalculatedSet(tmpCalculatedSet)
                End If

            Case PivotTableOperations.ExportNamedSet_Local
                NamedSetGroup = Nothing
                NamedSet = Nothing

                'Create the named set in the Holder
                Hierarchies = New Cydalio.Connectors.Olap.Hierarchies
                ' The collection holds just this one hierarchy, so the named-set dialog gets only
                ' the hierarchy being exported.
                Hierarchies.Add(ResultHierarchy)

                ' Unlike the calculated-set dialog, this form is built from the cube; the
                ' hierarchy is passed through the Hierarchies property.
                FormNamedSet = New Cydalio.Win.OLAP.Source.FormNamedSet(Me, Me.Cube, ImageList16, Me.ColorSchema, Me)
                Try
                    FormNamedSet.Hierarchies = Hierarchies
                    FormNamedSet.SetExpression = UCase(MySetMDX)
                    FormNamedSet.ShowDialog(Me)

                    ' Both values are copied out before disposal, and only when the user confirms.
                    If FormNamedSet.DialogOk Then
                        NamedSetGroup = FormNamedSet.NamedSetGroup
                        NamedSet = FormNamedSet.NamedSet
                    End If
                Finally
                    If Not FormNamedSet Is Nothing Then
                        FormNamedSet.Dispose()
                    End If
                End Try

                ' The named set is created only when the dialog returned both a group and a set;
                ' otherwise nothing changes.
                If Not NamedSetGroup Is Nothing Then
                    If Not NamedSet Is Nothing Then
                        NamedSetGroup.CreateNamedSet(NamedSet)
                    End If
                End If
        End Select
    End Sub
End Class
