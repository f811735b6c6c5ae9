' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerDAXEditor.6.vb.


Partial Public Class PowerDAXEditor

    ''' <summary>
    ''' Turns an OLAP object into query text and inserts it through InsertText. The branch is chosen
    ''' by the object's exact runtime type, so subclasses of the listed types, and any other type,
    ''' insert nothing. The argument is passed ByRef but is never reassigned.
    ''' </summary>
    Friend Sub AddPivotItem(ByRef MyDataObject As Object)

        Dim MyType As System.Type


        If MyDataObject Is Nothing Then Exit Sub

        MyType = MyDataObject.GetType

        ' Plain levels insert their unique name directly, with no dialog.
        If MyType Is GetType(Connectors.Olap.Level) Then

            Me.InsertText(CType(MyDataObject, Connectors.Olap.Level).UniqueName)

        ElseIf MyType Is GetType(OlapParser.ParserLevel) Then
            Dim MyParserLevel As OlapParser.ParserLevel
            Dim MyLevel As Connectors.Olap.Level
            Dim MyFilterOption As Connectors.Olap.FilterOptionEnum
            Dim MyMember As Connectors.Olap.CVMember
            Dim MySearchConditions As Connectors.Olap.SearchConditions

            MyParserLevel = CType(MyDataObject, OlapParser.ParserLevel)
            If MyParserLevel Is Nothing Then Exit Sub
            ' A parser level without an OlapObject stops here, because the dialog is built on the
            ' underlying level.
            If MyParserLevel.OlapObject Is Nothing Then Exit Sub

            MyLevel = CType(MyParserLevel.OlapObject, Connectors.Olap.Level)
            ' None stands unless the dialog returns OK, so a cancelled dialog falls through the
            ' Select and inserts nothing.
            MyFilterOption = Connectors.Olap.FilterOptionEnum.None

            Using MyDialog As New Cydalio.Win.OLAP.Source.DialogSearchMembersComplex(MyLevel, Me.ColorSchema, False)
                MyDialog.ShowDialog(Me)
                If MyDialog.IsOK Then
                    MyFilterOption = MyDialog.FilterOption
                End If

                ' AllMembers inserts the level itself. Include, Exclude and Conditions insert a
                ' member expression built from the search conditions. Any other option inserts
                ' nothing.
                Select Case MyFilterOption
                    Case Connectors.Olap.FilterOptionEnum.AllMembers
                        Me.InsertText(MyLevel.UniqueName)
                    Case Connectors.Olap.FilterOptionEnum.Include, Connectors.Olap.FilterOptionEnum.Exclude, Connectors.Olap.FilterOptionEnum.Conditions
                        MySearchConditions = CType(MyDialog.SearchConditions, Connectors.Olap.SearchConditions)
                        MyMember = Nothing
                        ' A member is built only from a non-empty condition list. With no
                        ' conditions, MyMember stays Nothing and the insert is skipped.
                        If MySearchConditions IsNot Nothing AndAlso MySearchConditions.Count > 0 Then
                            MyMember = New Connectors.Olap.CVMember(MyLevel)
                            MyMember.SearchConditions = MySearchConditions
                        End If
                        If MyMember IsNot Nothing Then
                            Me.InsertText(MyMember.Expression)
                        End If
                End Select
            End Using

        ElseIf MyType Is GetType(OlapParser.ParserHierarchy) Then
            Dim MyHierarchy As Connectors.Olap.Hierarchy
            Dim MyParserObjects As OlapParser.ParserObjects
            Dim MyText As String

            ' The hierarchy comes from the parser object's OlapObject, and an empty one ends the
            ' call before any dialog opens.
            MyHierarchy = CType(CType(MyDataObject, OlapParser.ParserHierarchy).OlapObject, Connectors.Olap.Hierarchy)
            If MyHierarchy Is Nothing Then Exit Sub

            MyParserObjects = New OlapParser.ParserObjects

            Using MyDialog As New Cydalio.Win.OLAP.Source.DialogDesignHierarchy(Me, MyHierarchy, Nothing, Me.ImageList, Me.ColorSchema, Me)
                ' The dialog is opened with no parser objects handed in. Only an OK result
                ' replaces MyParserObjects, so after a cancel the empty collection made above
                ' remains and the Count check exits.
                MyDialog.ParserObjects = Nothing
                MyDialog.ShowDialog()
                If MyDialog.IsOK Then
                    MyParserObjects = MyDialog.ParserObjects
                End If
            End Using

            If MyParserObjects Is Nothing Then Exit Sub
            If MyParserObjects.Count <= 0 Then Exit Sub

            If MyParserObjects IsNot Nothing AndAlso MyParserObjects.Count > 0 Then
                MyText = String.Empty
                For Each MyParserObject As OlapParser.ParserObject In MyParserObjects
                    If MyParserObject IsNot Nothing Then
                        ' If any one object lacks a ServerObject, the whole insert is abandoned,
                        ' including expressions already joined.
                        If MyParserObject.ServerObject Is Nothing Then Exit Sub
                        If Not String.IsNullOrEmpty(MyText) Then
                            MyText = MyText & ","
                        End If
                        ' Expressions are joined with commas and no spaces, so objects with the
                        ' expressions [A] and [B] give "[A],[B]".
                        MyText = MyText & MyParserObject.Expression
                    End If
                Next
                Me.InsertText(MyText)
            End If

        ElseIf MyType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
            Dim MyHierarchy As Connectors.Olap.Hierarchy
            Dim MyParserObjects As OlapParser.ParserObjects
            Dim MyText As String

            MyHierarchy = CType(MyDataObject, Connectors.Olap.Hierarchy)
            MyParserObjects = New OlapParser.ParserObjects

            ' Designable hierarchies go through the same design dialog. Others are wrapped as a
            ' single ParserObject, so the join loop below still applies and inserts that single
            ' expression.
            If MyHierarchy.IsDesignable Then
                Using MyDialog As New Cydalio.Win.OLAP.Source.DialogDesignHierarchy(Me, MyHierarchy, Nothing, Me.ImageList, Me.ColorSchema, Me)
                    MyDialog.ParserObjects = Nothing
                    MyDialog.ShowDialog()
                    If MyDialog.IsOK Then
                        MyParserObjects = MyDialog.ParserObjects
                    End If
                End Using
            Else
                MyParserObjects.Add(New OlapParser.ParserObject(MyHierarchy))
            End If

            ' Uses the same join rule as the parser hierarchy branch, including the early exit
            ' when a ServerObject is missing.
            If MyParserObjects IsNot Nothing AndAlso MyParserObjects.Count > 0 Then
                MyText = String.Empty
                For Each MyParserObject As OlapParser.ParserObject In MyParserObjects
                    If MyParserObject IsNot Nothing Then
                        If MyParserObject.ServerObject Is Nothing Then Exit Sub
                        If Not String.IsNullOrEmpty(MyText) Then
                            MyText = MyText & ","
                        End If
                        MyText = MyText & MyParserObject.Expression
                    End If
                Next
                Me.InsertText(MyText)
            End If

        ElseIf MyType Is GetType(Connectors.Olap.Member) Then

            ' Members, measures, level properties, calculated sets and calculated members insert
            ' their UniqueName, while the three CV member types insert their Expression instead.
            Me.InsertText(CType(MyDataObject, Connectors.Olap.Member).UniqueName)

        ElseIf MyType Is GetType(Connectors.Olap.Measure) Then

            Me.InsertText(CType(MyDataObject, Connectors.Olap.Measure).UniqueName)

        ElseIf MyType Is GetType(Connectors.Olap.LevelProperty) Then

            Me.InsertText(CType(MyDataObject, Connectors.Olap.LevelProperty).UniqueName)

        ElseIf MyType Is GetType(Connectors.Olap.CVMember) Then

            Me.InsertText(CType(MyDataObject, Connectors.Olap.CVMember).Expression)

        ElseIf MyType Is GetType(Connectors.Olap.CVRangeMember) Then

            Me.InsertText(CType(MyDataObject, Connectors.Olap.CVRangeMember).Expression)

        ElseIf MyType Is GetType(Connectors.Olap.CVTimeMember) Then

            Me.InsertText(CType(MyDataObject, Connectors.Olap.CVTimeMember).Expression)

        ElseIf MyType Is GetType(Connectors.Olap.CalculatedSet) Then

            Me.InsertText(CType(MyDataObject, Connectors.Olap.CalculatedSet).UniqueName)

        ElseIf MyType Is GetType(Connectors.Olap.CalculatedMember) Then

            Me.InsertText(CType(MyDataObject, Connectors.Olap.CalculatedMember).UniqueName)

        End If
    End Sub

End Class
