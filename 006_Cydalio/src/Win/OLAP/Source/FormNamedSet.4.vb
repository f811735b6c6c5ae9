' Turns an object handed to the named-set form into expression text and passes it to
' InitTextEditorFunction. The one helper branches on the object's exact runtime type. Most
' metadata objects contribute their UniqueName directly. Hierarchies with levels, parser
' hierarchies and parser levels first open a modal dialog where the user picks members or search
' conditions. Each dialog is disposed in a Finally block, and when a dialog is cancelled or
' returns nothing usable, the editor receives no text.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
Partial Class FormNamedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip

#Region " Helper functions "

    ''' <summary>
    ''' Each case compares types with GetType Is, which matches only the exact class, so an instance
    ''' of a subclass of a listed type matches no case and inserts nothing.
    ''' </summary>
    Private Sub AddItemToEditor(ByRef MyDataObject As Object)

        Dim CurrentDimension As Hierarchy

        Dim EditingNamedSet As ParserObjects
        Dim mDialogSelectLevelHierarchy As DialogDesignHierarchy

        Dim StrTemp As String
        Dim mParserObject1 As ParserObject

        Dim mHierarchyFilter As Hierarchy
        Dim mParserObjects As ParserObjects

        Dim mDialogSelectLevelHierarchyFilter As DialogDesignHierarchy

        Dim StrTemp2 As String

        Dim mParserObjectHierarchyFilter As ParserObject
        Dim mFilterByOption As FilterOptionEnum
        Dim mLevel As Level

        Dim mParserLevel As ParserLevel

        Dim DialogSearchMembersComplex As DialogSearchMembersComplex
        Dim CVMember As CVMember
        Dim mSearchConditions As SearchConditions

        ' A Nothing argument is ignored up front, because calling GetType on it in the cases below
        ' would throw.
        If MyDataObject Is Nothing Then
            Exit Sub
        End If

        ' Select Case True runs the first case whose test is True. Because each test is an exact
        ' type comparison, at most one case can match, and an unlisted type falls through
        ' silently.
        Select Case True

            Case MyDataObject.GetType Is GetType(Hierarchy)
                '******
                '* Hierarchy
                '******
                CurrentDimension = CType(MyDataObject, Hierarchy)
                ' Starting with an empty collection means that a cancelled dialog leaves Count at
                ' 0, and the check further down then skips the insertion.
                EditingNamedSet = New ParserObjects

                ' A hierarchy without levels needs no dialog; it is wrapped in a single
                ' ParserObject, and its unique name becomes the inserted text.
                If CurrentDimension.HasLevels Then
                    '******
                    '* select members from the hierarchy
                    '******
                    mDialogSelectLevelHierarchy = New DialogDesignHierarchy(Me, CurrentDimension, Nothing, Me.ImageList16, Me.CurrentColorSchemaEnum, Me)
                    Try
                        mDialogSelectLevelHierarchy.Initialize(Nothing)
                        mDialogSelectLevelHierarchy.ShowDialog()
                        ' Only when the dialog sets ReturnToOriginalProperty is its NamedSetEditor
                        ' taken. Otherwise the empty collection from above is kept.
                        If mDialogSelectLevelHierarchy.ReturnToOriginalProperty Then
                            EditingNamedSet = mDialogSelectLevelHierarchy.NamedSetEditor
                        End If
                    Finally
                        If Not mDialogSelectLevelHierarchy Is Nothing Then
                            mDialogSelectLevelHierarchy.Dispose()
                        End If
                    End Try
                Else
                    '******
                    '* insert hierarchy
                    '******
                    EditingNamedSet.Add(New ParserObject(CurrentDimension))
                End If

                ' NamedSetEditor may come back as Nothing, so the null test is needed before Count
                ' is read.
                If Not EditingNamedSet Is Nothing AndAlso EditingNamedSet.Count > 0 Then
                    StrTemp = String.Empty
                    ' Builds a comma-separated list of unique names. For entries A, Nothing, B the
                    ' result is "A,B": the Nothing entry is skipped, and a comma is added only
                    ' once StrTemp already holds text.
                    For Each mParserObject1 In EditingNamedSet
                        If mParserObject1 Is Nothing Then
                            '******
                            '* skip empty entries
                            '******
                        ElseIf mParserObject1.DataObject Is Nothing Then
                            ' One entry without a DataObject abandons the whole insertion, and the
                            ' names gathered so far are discarded rather than passed on as a
                            ' partial list.
                            Exit Sub
                        Else
                            If Not String.IsNullOrEmpty(StrTemp) Then
                                StrTemp = StrTemp & ","
                            End If
                            StrTemp = StrTemp & mParserObject1.UniqueName
                        End If
                    Next
                    InitTextEditorFunction(StrTemp)
                End If

            Case MyDataObject.GetType Is GetType(Level)
                '******
                '* Level
                '******
                InitTextEditorFunction(CType(MyDataObject, Level).UniqueName)

            Case MyDataObject.GetType Is GetType(Member)
                '******
                '* member
                '******
                InitTextEditorFunction(CType(MyDataObject, Member).UniqueName)

            Case MyDataObject.GetType Is GetType(Measure)
                '******
                '* measure
                '******
                InitTextEditorFunction(CType(MyDataObject, Measure).UniqueName)

            ' A CVMember contributes its GetValue text with surrounding spaces trimmed, not a
            ' UniqueName.
            Case MyDataObject.GetType Is GetType(CVMember)
                '******
                '* dimension member
                '******
                InitTextEditorFunction(Trim(CType(MyDataObject, CVMember).GetValue))

            Case MyDataObject.GetType Is GetType(CVRangeMember)
                '******
                '* CVRangeMember
                '******
                InitTextEditorFunction(CType(MyDataObject, CVRangeMember).UniqueName)

            Case MyDataObject.GetType Is GetType(CVTimeMember)
                '******
                '* CVTimeMember
                '******
                InitTextEditorFunction(CType(MyDataObject, CVTimeMember).UniqueName)

            Case MyDataObject.GetType Is GetType(ParserHierarchy)
                '******
                '* Hierarchy from the parser
                '******
                mHierarchyFilter = CType(MyDataObject, ParserHierarchy).Hierarchy
                ' A parser hierarchy that carries no underlying Hierarchy has nothing to design,
                ' so nothing is inserted.
                If mHierarchyFilter Is Nothing Then
                    Exit Sub
                End If

                mParserObjects = New ParserObjects
                ' Unlike the plain Hierarchy case, this dialog opens without checking HasLevels.
                mDialogSelectLevelHierarchyFilter = New DialogDesignHierarchy(Me, mHierarchyFilter, Nothing, Me.ImageList16, Me.CurrentColorSchemaEnum, Me)
                Try
                    mDialogSelectLevelHierarchyFilter.Initialize(Nothing)
                    mDialogSelectLevelHierarchyFilter.ShowDialog()
                    If mDialogSelectLevelHierarchyFilter.ReturnToOriginalProperty Then
                        mParserObjects = mDialogSelectLevelHierarchyFilter.NamedSetEditor
                    End If
                Finally
                    If Not mDialogSelectLevelHierarchyFilter Is Nothing Then
                        mDialogSelectLevelHierarchyFilter.Dispose()
                    End If
                End Try

                ' Both early exits leave the editor untouched when the dialog was cancelled or
                ' chose nothing. After them the collection is known to be non-empty.
                If mParserObjects Is Nothing Then
                    Exit Sub
                End If
                If mParserObjects.Count <= 0 Then
                    Exit Sub
                End If

                If Not mParserObjects Is Nothing AndAlso mParserObjects.Count > 0 Then
                    StrTemp2 = String.Empty
                    ' Same joining rule as the Hierarchy case: null entries are skipped, and an
                    ' entry without a DataObject aborts the insertion.
                    For Each mParserObjectHierarchyFilter In mParserObjects
                        If mParserObjectHierarchyFilter Is Nothing Then
                            '******
                            '* skip empty entries
                            '******
                        ElseIf mParserObjectHierarchyFilter.DataObject Is Nothing Then
                            Exit Sub
                        Else
                            If Not String.IsNullOrEmpty(StrTemp2) Then
                                StrTemp2 = StrTemp2 & ","
                            End If
                            StrTemp2 = StrTemp2 & mParserObjectHierarchyFilter.UniqueName
                        End If
                    Next
                    InitTextEditorFunction(StrTemp2)
                End If

            Case MyDataObject.GetType Is GetType(ParserLevel)
                '******
                '* Level from the parser
                '******
                mParserLevel = CType(MyDataObject, ParserLevel)
                If mParserLevel Is Nothing Then
                    Exit Sub
                End If
                If mParserLevel.Level Is Nothing Then
                    Exit Sub
                End If

                mLevel = mParserLevel.Level
                ' FilterByNone is the default, so if OK is not pressed, the Select below matches
                ' no case and nothing is inserted.
                mFilterByOption = FilterOptionEnum.FilterByNone

                '******
                '* select arbitrary members from a level
                '******
                DialogSearchMembersComplex = New DialogSearchMembersComplex(mLevel, Me.CurrentColorSchemaEnum, False)
                Try
                    ' OKPressed is read right after Initialize receives this form, with no
                    ' separate ShowDialog call in this method.
                    DialogSearchMembersComplex.Initialize(Me)
                    If DialogSearchMembersComplex.OKPressed Then
                        mFilterByOption = DialogSearchMembersComplex.FilterByOption
                    End If

                    ' FilterByLevels inserts the level itself. Property, name and key filters
                    ' build a member from the search conditions. Any other option inserts nothing.
                    Select Case mFilterByOption
                        Case FilterOptionEnum.FilterByLevels
                            '******
                            '* Level only
                            '******
                            InitTextEditorFunction(mLevel.UniqueName)

                        Case FilterOptionEnum.FilterByProperty, FilterOptionEnum.FilterByName, FilterOptionEnum.FilterByKey
                            '******
                            '* Get search conditions
                            '******
                            mSearchConditions = DialogSearchMembersComplex.SearchConditions
                            CVMember = Nothing

                            ' With no search conditions, CVMember stays Nothing and the editor is
                            ' left unchanged.
                            If Not mSearchConditions Is Nothing AndAlso mSearchConditions.Count > 0 Then
                                '******
                                '* create a member
                                '******
                                CVMember = New CVMember(mLevel)
                                CVMember.AddSearchCondition(mSearchConditions)
                            End If

                            If Not CVMember Is Nothing Then
                                ' The text comes from GetValue on a member built from the level
                                ' and its conditions. Unlike the CVMember case above, it is passed
                                ' on without trimming.
                                InitTextEditorFunction(CVMember.GetValue)
                            End If

                    End Select

                Finally
                    ' Disposal sits in Finally, so the dialog is released even if building the
                    ' member or updating the editor throws.
                    If Not DialogSearchMembersComplex Is Nothing Then
                        DialogSearchMembersComplex.Dispose()
                    End If
                End Try

            Case MyDataObject.GetType Is GetType(CalculatedMember)
                '******
                '* Calculated member
                '******
                InitTextEditorFunction(CType(MyDataObject, CalculatedMember).UniqueName)

            Case MyDataObject.GetType Is GetType(CalculatedSet)
                '******
                '* Calculated set
                '******
                InitTextEditorFunction(CType(MyDataObject, CalculatedSet).UniqueName)

            Case MyDataObject.GetType Is GetType(LevelProperty)
                '******
                '* LevelProperty
                '******
                InitTextEditorFunction(CType(MyDataObject, LevelProperty).UniqueName)

            Case MyDataObject.GetType Is GetType(NamedSet)
                '******
                '* Named Set
                '******
                InitTextEditorFunction(CType(MyDataObject, NamedSet).UniqueName)

            ' A plain string is inserted exactly as given, with no trimming or validation.
            Case MyDataObject.GetType Is GetType(String)
                '******
                '* plain text
                '******
                InitTextEditorFunction(CStr(MyDataObject))

        End Select
    End Sub
#End Region

End Class
End Namespace
