' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXEditor.9.vb.

Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXEditor

    ''' <summary>
    ''' Turns a cube object into MDX text and inserts it through AddElementToCurrentEditLine. The
    ''' branch is chosen by exact type with GetType Is, so an object of a derived type matches no
    ''' Case and nothing is inserted. Simple objects insert their unique name or code directly.
    ''' Hierarchies and parser levels first open a dialog, and cancelling that dialog inserts
    ''' nothing.
    ''' </summary>
    Friend Sub AddItemToEditor(ByRef MyDataObject As Object)
        Dim dragdrophierarchy As Hierarchy = Nothing
        Dim dragDropFormula As ParserObjects = Nothing
        Dim wizard As Source.DialogDesignHierarchy = Nothing
        Dim dragDropFunctionString As String = Nothing
        Dim dragDropFunction As ParserObject = Nothing
        Dim myHierarchy As Hierarchy = Nothing
        Dim myFormula As ParserObjects = Nothing
        Dim hierarchyWizard As Source.DialogDesignHierarchy = Nothing
        Dim hierarchyFunctionString As String = Nothing
        Dim dragDropFunctions As ParserObject = Nothing
        Dim hierarchyFilterOption As FilterOptionEnum
        Dim aLevel As Level = Nothing
        Dim myParserLevel As ParserLevel = Nothing
        Dim searchComplex As Source.DialogSearchMembersComplex = Nothing
        Dim myCVMember As CVMember = Nothing
        Dim searchCondition As SearchConditions = Nothing

        ' Nothing returns at once, since calling GetType on Nothing would throw.
        If MyDataObject Is Nothing Then
            Return
        End If

        Select Case True
            Case MyDataObject.GetType() Is GetType(Hierarchy)
                'in case the user wants to expand a hierarchy
                dragdrophierarchy = CType(MyDataObject, Hierarchy)
                ' The formula starts empty, so a cancelled wizard leaves nothing to insert.
                dragDropFormula = New ParserObjects
                ' A hierarchy with several levels opens the design wizard so the user can pick
                ' functions; a single-level hierarchy is inserted directly as one ParserObject.
                If dragdrophierarchy.HasMultipleLevels Then
                    'Allow the user to click on functions via the wizard
                    wizard = New Source.DialogDesignHierarchy(Me, dragdrophierarchy, Nothing, Me.ImageList, Me.ColorSchema, Me)
                    Try
                        ' The dialog is localized before it is shown.
                        Source.Localization.LocalizeApp.Translate(wizard, Nothing)
                        wizard.ShowDialog()
                        If wizard.Confirmed Then
                            ' Only a confirmed wizard replaces the formula. The result may be
                            ' Nothing, which the check below handles.
                            dragDropFormula = CType(wizard.DesignedFormula, ParserObjects)
                        End If
                    Finally
                        ' Finally disposes the wizard even if localization or ShowDialog throws.
                        If Not wizard Is Nothing Then
                            wizard.Dispose()
                        End If
                    End Try
                Else
                    dragDropFormula.Add(New ParserObject(dragdrophierarchy))
                End If
                If Not dragDropFormula Is Nothing AndAlso dragDropFormula.Count > 0 Then
                    dragDropFunctionString = String.Empty
                    ' Joins the ScreenName of each parser object with commas and skips Nothing
                    ' entries. Example: two objects with screen names X and Y give "X,Y".
                    For Each dragDropFunction In dragDropFormula
                        If dragDropFunction Is Nothing Then
                            Continue For
                        End If
                        ' A non-Nothing entry without a ServerObject abandons the whole insertion,
                        ' even if earlier names were already joined.
                        If dragDropFunction.ServerObject Is Nothing Then
                            Return
                        End If
                        If Not String.IsNullOrEmpty(dragDropFunctionString) Then
                            dragDropFunctionString = dragDropFunctionString & ","
                        End If
                        dragDropFunctionString = dragDropFunctionString & dragDropFunction.ScreenName
                    Next
                    AddElementToCurrentEditLine(dragDropFunctionString)
                End If

            Case MyDataObject.GetType() Is GetType(Level)
                AddElementToCurrentEditLine(CType(MyDataObject, Level).UniqueName)

            Case MyDataObject.GetType() Is GetType(Member)
                AddElementToCurrentEditLine(CType(MyDataObject, Member).UniqueName)

            Case MyDataObject.GetType() Is GetType(Measure)
                AddElementToCurrentEditLine(CType(MyDataObject, Measure).UniqueName)

            Case MyDataObject.GetType() Is GetType(CVMember)
                ' A CVMember's StringCode is trimmed before insertion; the other names are
                ' inserted exactly as they are.
                AddElementToCurrentEditLine(Trim(CType(MyDataObject, CVMember).StringCode))

            Case MyDataObject.GetType() Is GetType(CVRangeMember)
                'to show the RangeFrom, RangeConnector, RangeTo
                AddElementToCurrentEditLine(CType(MyDataObject, CVRangeMember).RangeUniqueName)

            Case MyDataObject.GetType() Is GetType(CVTimeMember)
                AddElementToCurrentEditLine(CType(MyDataObject, CVTimeMember).CurrentTimeFunction)

            ' Unlike a plain Hierarchy, a ParserHierarchy always opens the wizard, whatever its
            ' number of levels.
            Case MyDataObject.GetType() Is GetType(ParserHierarchy)
                'in case the user wants to expand a hierarchy
                myHierarchy = CType(CType(MyDataObject, ParserHierarchy).Hierarchy, Hierarchy)
                If myHierarchy Is Nothing Then
                    Return
                End If
                myFormula = New ParserObjects
                'Allow the user to click on functions via the wizard
                hierarchyWizard = New Source.DialogDesignHierarchy(Me, myHierarchy, Nothing, Me.ImageList, Me.ColorSchema, Me)
                Try
                    Source.Localization.LocalizeApp.Translate(hierarchyWizard, Nothing)
                    hierarchyWizard.ShowDialog()
                    If hierarchyWizard.Confirmed Then
                        myFormula = CType(hierarchyWizard.DesignedFormula, ParserObjects)
                    End If
                Finally
                    If Not hierarchyWizard Is Nothing Then
                        hierarchyWizard.Dispose()
                    End If
                End Try
                ' A cancelled wizard, or one that returns Nothing or an empty formula, ends here.
                ' The condition below is therefore always true.
                If myFormula Is Nothing Then
                    Return
                End If
                If myFormula.Count <= 0 Then
                    Return
                End If
                If Not myFormula Is Nothing AndAlso myFormula.Count > 0 Then
                    hierarchyFunctionString = String.Empty
                    For Each dragDropFunctions In myFormula
                        If dragDropFunctions Is Nothing Then
                            Continue For
                        End If
                        ' The same rule as for plain hierarchies applies: one entry without a
                        ' ServerObject cancels the insertion.
                        If dragDropFunctions.ServerObject Is Nothing Then
                            Return
                        End If
                        If Not String.IsNullOrEmpty(hierarchyFunctionString) Then
                            hierarchyFunctionString = hierarchyFunctionString & ","
                        End If
                        hierarchyFunctionString = hierarchyFunctionString & dragDropFunctions.ScreenName
                    Next
                    AddElementToCurrentEditLine(hierarchyFunctionString)
                End If

            Case MyDataObject.GetType() Is GetType(ParserLevel)
                'in case the user wants to expand a level
                myParserLevel = CType(MyDataObject, ParserLevel)
                If myParserLevel Is Nothing Then
                    Return
                End If
                If myParserLevel.CurrentLevel Is Nothing Then
                    Return
                End If
                aLevel = CType(myParserLevel.CurrentLevel, Level)
                ' FilterNone is the default, so closing the search dialog without confirming
                ' inserts nothing.
                hierarchyFilterOption = FilterOptionEnum.FilterNone
                searchComplex = New Source.DialogSearchMembersComplex(aLevel, Me.ColorSchema, False)
                Try
                    ' The dialog is shown modally with this form as its owner, and it is disposed
                    ' in Finally.
                    searchComplex.ShowDialog(Me)
                    If searchComplex.Confirmed Then
                        hierarchyFilterOption = searchComplex.MembersFilter
                    End If
                    Select Case hierarchyFilterOption
                        ' FilterAll inserts the level's unique name, which stands for all of its
                        ' members.
                        Case FilterOptionEnum.FilterAll
                            AddElementToCurrentEditLine(aLevel.UniqueName)
                        ' Chosen, StartsWith and Like build a CVMember on the level that carries
                        ' the search conditions, then insert its StringCode. With no conditions,
                        ' nothing is inserted.
                        Case FilterOptionEnum.FilterChosen, FilterOptionEnum.FilterStartsWith, FilterOptionEnum.FilterLike
                            searchCondition = CType(searchComplex.SearchConditions, SearchConditions)
                            myCVMember = Nothing
                            If Not searchCondition Is Nothing AndAlso searchCondition.Count > 0 Then
                                myCVMember = New CVMember(aLevel)
                                myCVMember.SearchConditions = searchCondition
                            End If
                            If Not myCVMember Is Nothing Then
                                AddElementToCurrentEditLine(myCVMember.StringCode)
                            End If
                    End Select
                Finally
                    If Not searchComplex Is Nothing Then
                        searchComplex.Dispose()
                    End If
                End Try

            Case MyDataObject.GetType() Is GetType(CalculatedMember)
                AddElementToCurrentEditLine(CType(MyDataObject, CalculatedMember).UniqueName)

            Case MyDataObject.GetType() Is GetType(CalculatedSet)
                AddElementToCurrentEditLine(CType(MyDataObject, CalculatedSet).UniqueName)

            Case MyDataObject.GetType() Is GetType(LevelProperty)
                AddElementToCurrentEditLine(CType(MyDataObject, LevelProperty).UniqueName)

            Case MyDataObject.GetType() Is GetType(NamedSet)
                AddElementToCurrentEditLine(CType(MyDataObject, NamedSet).UniqueName)

            ' A plain string is inserted verbatim.
            Case MyDataObject.GetType() Is GetType(String)
                AddElementToCurrentEditLine(CStr(MyDataObject))
        End Select
    End Sub

End Class
