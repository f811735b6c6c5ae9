' Turns the set currently placed on a pivot table hierarchy into a new calculated set or named
' set. The handler accepts only an object whose exact type is Hierarchy and that sits on the
' columns or rows axis, and it finds that hierarchy's parser entry by unique name. A set clause is
' built from the parser entry's explicit members or, if there are none, from its default member.
' That clause seeds a modal editor form. Only a confirmed result is attached, either to the
' hierarchy or to the named set group the form returns.
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source
Imports Microsoft.AnalysisServices.AdomdClient
Imports Microsoft.AnalysisServices
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub OnExportSet_MyRepository(ByVal MyOperation As PivotTableOperations, _
                                         ByVal MyObject As Object)

        Dim MyClause As String
        Dim MyHierarchyObject As Cydalio.Connectors.Olap.Hierarchy
        Dim MyParserHierarchy As Cydalio.OlapParser.ParserHierarchy
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex
        Dim MyCalcSet As Cydalio.Connectors.Olap.CalculatedSet
        Dim MyHierarchies As Cydalio.Connectors.Olap.Hierarchies
        Dim MyNamedSet As Cydalio.Connectors.Olap.NamedSet
        Dim MyNamedSetGroup As Cydalio.Connectors.Olap.NamedSetGroup

        '=== Intercept the hierarchy
        If MyObject Is Nothing Then Return

        ' The check compares exact types, so an object of a class derived from Hierarchy is
        ' ignored here, unlike with TypeOf.
        If Not (MyObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)) Then Return

        MyHierarchyObject = CType(MyObject, Cydalio.Connectors.Olap.Hierarchy)

        '*** Get the axis identifier for the hierarchy ***'
        MyAxis = GetTableAxisIndex(MyHierarchyObject)

        If MyAxis = PivotAxisIndex.None Then Return

        ' The parser lookups below go through ParserBuilder, so the handler does nothing until
        ' mvarParserBuilder has been set.
        If (mvarParserBuilder Is Nothing) Then Return

        '--- Get the parser object
        MyParserHierarchy = Nothing
        MyClause = String.Empty

        ' Only Columns and Rows have a lookup. Any other axis value leaves MyParserHierarchy as
        ' Nothing, and the check below returns.
        Select Case MyAxis
            Case PivotAxisIndex.Columns
                MyParserHierarchy = _
                    CType(Me.ParserBuilder.ColumnsAxis.Hierarchies.Item(MyHierarchyObject.UniqueName), _
                          Cydalio.OlapParser.ParserHierarchy)

            Case PivotAxisIndex.Rows
                MyParserHierarchy = _
                    CType(Me.ParserBuilder.RowsAxis.Hierarchies.Item(MyHierarchyObject.UniqueName), _
                          Cydalio.OlapParser.ParserHierarchy)

        End Select

        If MyParserHierarchy Is Nothing Then Return

        '=== Extract the set
        If MyParserHierarchy.Members.Count > 0 Then
            MyClause = MyClause & MyParserHierarchy.MembersClause
        Else
            ' If there are no explicit members, the default member clause is wrapped between the
            ' "{|" and "}|" delimiters, so this branch never leaves MyClause empty.
            MyClause = MyClause & "{|"
            MyClause = MyClause & MyParserHierarchy.DefaultMemberClause
            MyClause = MyClause & "}|"
        End If

        ' Only the explicit-members branch can reach this with an empty clause, namely when
        ' MembersClause is empty.
        If String.IsNullOrEmpty(MyClause) Then Return

        Select Case MyOperation

            '=== CALCULATED SET
            Case PivotTableOperations.Edit_CalculatedSet

                '--- Get the calculated set
                MyCalcSet = Nothing

                ' The Using block disposes the form, so its result must be read before End Using.
                Using MyCalcSetForm As New FormCalculatedSet( _
                                            Me, _
                                            MyHierarchyObject, _
                                            Me.ImageList, _
                                            Me.ColorScheme, _
                                            Me)

                    MyCalcSetForm.CalculatedSet = Nothing
                    MyCalcSetForm.SetClause = Trim(MyClause)
                    MyCalcSetForm.ShowDialog(Me)

                    ' A cancelled dialog leaves MyCalcSet as Nothing, and nothing is added to the
                    ' hierarchy.
                    If MyCalcSetForm.IsConfirmed Then
                        MyCalcSet = _
                            CType(MyCalcSetForm.CalculatedSet, _
                                  Cydalio.Connectors.Olap.CalculatedSet)
                    End If

                End Using

                If Not MyCalcSet Is Nothing Then

                    MyHierarchyObject.AddCalculatedSet(MyCalcSet)

                End If

            '=== NAMED SETS
            Case PivotTableOperations.Edit_NamedSet

                '--- Get the named sets object
                MyNamedSetGroup = Nothing
                MyNamedSet = Nothing

                ' The form is given a fresh collection that holds only this hierarchy instead of
                ' the cube's full set.
                MyHierarchies = New Cydalio.Connectors.Olap.Hierarchies
                MyHierarchies.Add(MyHierarchyObject)

                Using MyNamedSetForm As New FormNamedSet( _
                                            Me, _
                                            Me.MyCube, _
                                            Me.ImageList, _
                                            Me.ColorScheme, _
                                            Me)

                    MyNamedSetForm.NamedSet = Nothing
                    MyNamedSetForm.Hierarchies = MyHierarchies
                    MyNamedSetForm.SetClause = Trim(MyClause)
                    MyNamedSetForm.ShowDialog(Me)

                    If MyNamedSetForm.IsConfirmed Then
                        MyNamedSetGroup = _
                            CType(MyNamedSetForm.NamedSetGroup, _
                                  Cydalio.Connectors.Olap.NamedSetGroup)
                        MyNamedSet = _
                            CType(MyNamedSetForm.NamedSet, _
                                  Cydalio.Connectors.Olap.NamedSet)
                    End If

                End Using

                ' The form decides which group receives the set, so both the group and the set
                ' must come back before the set is added.
                If Not MyNamedSetGroup Is Nothing AndAlso Not MyNamedSet Is Nothing Then

                    '--- Add the set to the named sets group
                    MyNamedSetGroup.Add(MyNamedSet)

                End If

        End Select

    End Sub
End Class
