' Handles context-menu actions on an ADOMD-backed pivot table: editing a member's displayed
' properties, switching pivot members between axes, and replacing a hierarchy's members through a
' search dialog. The member handlers read an ADOMD Member from the menu item's Tag and find
' whether it sits on columns or rows. They then change the matching hierarchy inside MdxParser,
' rebuild that axis and let mvarParserBuilder compose a new MDX query for ExecuteQuery. Parser
' state must be changed before BuildAxis and BuildQuery run, because the query is generated from
' that state.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable
    'Show member properties form
    Private Sub OnShowMemberProperties(ByVal MySender As Object, ByVal e As EventArgs)

        ' The handler stops silently for any sender that is not a menu item with a non-null Tag.
        If MySender Is Nothing Then Exit Sub


        Dim mnuButton As ToolStripMenuItem
        Dim Mem As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyQuery As String
        Dim AddQuery As Boolean
        Dim ParserHier As ParserHierarchy
        Dim MyMemberProperties As ParserMemberProperties
        Dim MyPivA As PivotAxisIndex
        Dim MyPivM As PivotMember
        Dim dlg As FormMemberProperties

        'Buscar la dimension
        If MySender.GetType Is GetType(ToolStripMenuItem) Then
            mnuButton = CType(MySender, ToolStripMenuItem)
        Else
            Exit Sub
        End If

        If mnuButton IsNot Nothing Then
            If mnuButton.Tag Is Nothing Then Exit Sub
        Else
            Exit Sub
        End If

        Select Case True
            ' A LevelProperty tag is matched by this empty case, so it is consumed without any
            ' action; only a Member tag does work.
            Case mnuButton.Tag.GetType Is GetType(LevelProperty)

            Case mnuButton.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                Mem = CType(mnuButton.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

                ' The PivotMember is built from this axis value before the -2 check below, which
                ' ends the handler when the lookup returns -2.
                MyPivA = GetTableAxisIndex(Mem)

                MyPivM = New PivotMember(Mem.UniqueName, Mem.Caption, MyPivA, AdomdHelper.GetParentLevel(Cube, Mem))

                If MyPivA = -2 Then Exit Sub

                ParserHier = Nothing

                ' Only Columns and Rows get a parser hierarchy looked up. Any other axis value
                ' leaves ParserHier as Nothing, and the next check exits.
                Select Case MyPivA
                    Case PivotAxisIndex.Columns
                        ParserHier = CType(MdxParser.Columns.Hierarchies.Item(MyPivM.ParentLevel.ParentHierarchy.UniqueName), ParserHierarchy)

                    Case PivotAxisIndex.Rows
                        ParserHier = CType(MdxParser.Rows.Hierarchies.Item(MyPivM.ParentLevel.ParentHierarchy.UniqueName), ParserHierarchy)

                End Select

                If ParserHier Is Nothing Then Exit Sub

                ' Properties are loaded into MyPivM before the form is created, because the form
                ' is built from that member.
                Cube.ExtractMemberProperties(MyPivM)

                MyMemberProperties = Nothing
                AddQuery = False

                ' The form is seeded with the hierarchy's current properties. AddQuery becomes
                ' True only when the user accepts, and the Finally block disposes the form even if
                ' ShowDialog throws.
                dlg = New FormMemberProperties(MyPivM, InteractiveSolutions)
                Try
                    dlg.CurrentMemberProperties = ParserHier.ParserMemberProperties
                    dlg.ShowDialog(Me)
                    If dlg.Accepted Then
                        AddQuery = True
                        MyMemberProperties = dlg.GetMemberPropertiesInfo
                    End If
                Finally
                    If dlg IsNot Nothing Then dlg.Dispose()
                End Try

                If Not AddQuery Then Exit Sub

                ' A Nothing result and an empty result are handled alike: existing properties are
                ' cleared, but if the list is already empty nothing changed and no query is rerun.
                ' For example, two current properties plus an accepted empty selection clears the
                ' list and rebuilds the query, while zero current properties exits. A non-empty
                ' result replaces the whole collection.
                Select Case True
                    Case MyMemberProperties Is Nothing
                        If ParserHier.ParserMemberProperties.Count <> 0 Then
                            ParserHier.ParserMemberProperties.Clear()
                        Else
                            Exit Sub
                        End If

                    Case MyMemberProperties.Count <= 0
                        If ParserHier.ParserMemberProperties.Count <> 0 Then
                            ParserHier.ParserMemberProperties.Clear()
                        Else
                            Exit Sub
                        End If

                    Case MyMemberProperties.Count > 0
                        ParserHier.ParserMemberProperties = MyMemberProperties

                End Select

                MyQuery = String.Empty

                ' Only the axis holding the member is rebuilt before BuildQuery composes the full
                ' query from the parser.
                Select Case MyPivA
                    Case PivotAxisIndex.Columns
                        MdxParser.Columns.BuildAxis(MyPivA, False)
                        MyQuery = mvarParserBuilder.BuildQuery()

                    Case PivotAxisIndex.Rows
                        MdxParser.Rows.BuildAxis(MyPivA, False)
                        MyQuery = mvarParserBuilder.BuildQuery()

                End Select

                ' MyQuery stays empty when the axis matched neither case, and then nothing is
                ' executed.
                If Not String.IsNullOrEmpty(MyQuery) Then
                    ExecuteQuery(MyQuery, False)
                End If

        End Select
    End Sub

    'Change axis of the pivot members 
    Private Sub OnChangeAxis(ByVal MySender As Object, ByVal e As EventArgs)

        ' All the work is handed to DefineRefreshPivotTable with the ChangePivotMembersAxis
        ' operation and no extra argument.
        Me.DefineRefreshPivotTable(PivotTableOperations.ChangePivotMembersAxis, Nothing)

    End Sub

    'Add or remove measures

    'Add or remove members
    Private Sub OnAddRemoveMembers(ByVal MySender As Object, ByVal e As EventArgs)

        Dim ParserHier As ParserHierarchy

        Dim Hier As Hierarchy
        Dim mem As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyMenu As ToolStripMenuItem
        Dim MyQuery As String
        Dim TblAx As PivotAxisIndex

        ' A Nothing sender converts to Nothing and reaches the Exit Sub in the outer Else.
        MyMenu = CType(MySender, ToolStripMenuItem)

        If Not MyMenu Is Nothing Then
            If MyMenu.Tag Is Nothing Then Exit Sub

            If MyMenu.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

                mem = CType(MyMenu.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

                Hier = AdomdHelper.GetParentHeirarchy(Cube, mem)

                If Hier Is Nothing Then Exit Sub

                Dim MyObjs As New ParserObjects
                ' The dialog-driven selection for the member's hierarchy is cast to ParserObjects;
                ' a Nothing or empty selection leaves the table untouched.
                MyObjs = CType(GetSelectMembers(Hier), ParserObjects)

                If MyObjs Is Nothing Then Exit Sub
                If Not MyObjs.Count > 0 Then Exit Sub

                MyQuery = String.Empty

                TblAx = GetTableAxisIndex(mem)

                If TblAx = -2 Then Exit Sub

                ParserHier = Nothing

                ' On the matched axis, ReplaceMembers swaps the hierarchy's members for the new
                ' selection before BuildAxis regenerates that axis, so the query reflects the
                ' selection.
                Select Case TblAx
                    Case PivotAxisIndex.Columns
                        ParserHier = CType(MdxParser.Columns.Hierarchies.Item(Hier.UniqueName), ParserHierarchy)
                        MdxParser.Columns.ReplaceMembers(Hier, MyObjs)
                        MdxParser.Columns.BuildAxis(TblAx, False)
                        MyQuery = mvarParserBuilder.BuildQuery()

                    Case PivotAxisIndex.Rows
                        ParserHier = CType(MdxParser.Rows.Hierarchies.Item(Hier.UniqueName), ParserHierarchy)
                        MdxParser.Rows.ReplaceMembers(Hier, MyObjs)
                        MdxParser.Rows.BuildAxis(TblAx, False)
                        MyQuery = mvarParserBuilder.BuildQuery()

                End Select

                If Not String.IsNullOrEmpty(MyQuery) Then
                    ExecuteQuery(MyQuery, False)
                End If

            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

    End Sub
    'Select members dialog
    Private Overloads Function GetSelectMembers(ByVal MyParserLevel As ParserLevel) As Object

        ' Opens the complex member-search dialog for the level wrapped by MyParserLevel. For a
        ' direct filter it returns the Level itself, and for the partial-value options it returns
        ' a CVMember carrying the dialog's search conditions. In every other case it returns
        ' Nothing, including a missing level.
        Dim MyFilteredObject As Object
        Dim MyCVMember As CVMember
        Dim MyFilterOption As FilterOptionEnum
        Dim MyLevel As Level
        Dim Conditions As SearchConditions

        If Not MyParserLevel Is Nothing Then
            If MyParserLevel.ParserObject Is Nothing Then
                Return Nothing
            End If
            MyLevel = CType(MyParserLevel.ParserObject, Level)
        Else
            Return Nothing
        End If

        ' This resets the enum to its default value. When ValidateMembers is False, that default
        ' is what the Select Case below evaluates.
        MyFilterOption = Nothing

        Using dlg As New DialogSearchMembersComplex(MyLevel, InteractiveSolutions, False)
            dlg.ShowDialog(Me)

            If dlg.ValidateMembers Then
                MyFilterOption = dlg.FilterOption
            End If

            Select Case MyFilterOption
                Case FilterOptionEnum.DirectFilter
                    MyFilteredObject = MyLevel
                    Return MyFilteredObject

                Case FilterOptionEnum.PartialValues, _
                    FilterOptionEnum.SinglePartialCharacter, _
                    FilterOptionEnum.PartialAndSingleCharacterAndFilterDetail

                    ' The conditions are used only when at least one exists. Otherwise execution
                    ' falls out of the Select Case to the final Return Nothing.
                    Conditions = CType(dlg.MySearchConditions, SearchConditions)

                    Dim ParenLevelN As Integer = 1
                    If Not Conditions Is Nothing Then
                        If Conditions.Count > 0 Then
                            MyCVMember = New CVMember(MyLevel)
                            MyCVMember.SearchConditions = Conditions
                            MyFilteredObject = MyCVMember
                            Return MyFilteredObject
                        End If
                    End If

            End Select
        End Using

        ' Reached when the filter option matches no handled case or the search produced no
        ' conditions, so callers must expect Nothing.
        Return Nothing

    End Function

End Class
