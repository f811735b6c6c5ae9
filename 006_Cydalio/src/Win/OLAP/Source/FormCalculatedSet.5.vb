' Turns an object picked from the OLAP browser into MDX text and inserts it into the
' calculated-set editor. A single dispatcher matches the object's runtime type. Plain metadata
' objects contribute their unique name, and custom members contribute their MDX set. Parsed
' hierarchies and levels first open a modal design or member-search dialog, and that dialog's
' result becomes the text. Each branch that yields text ends by calling AddItemToEditor again with
' a String argument, so all insertion goes through the string form.
Imports System.Runtime.InteropServices
Imports Cydalio.Common
Imports Cydalio.Connectors.DB
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Common
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source

    Partial Public Class FormCalculatedSet
        Inherits C1RibbonForm

#Region " Private Methods "

        Private Sub AddItemToEditor(ByRef MyDataObject As Object)
            Dim mVarHierarchy As Cydalio.Connectors.Olap.Hierarchy
            Dim mHierarchyParsed As ParserObjects
            Dim mDialogDesignSetHierarchy As DialogDesignHierarchy
            Dim mSetString As String
            Dim mParserObject As ParserObject
            Dim mSetHierarchy As Cydalio.Connectors.Olap.Hierarchy
            Dim mVarSetHierarchyParsed As ParserObjects
            Dim mDialogDesignCalculatedHierarchy As DialogDesignHierarchy
            Dim mSetStringVar As String
            Dim mVarParserObject As ParserObject
            Dim mTypeFilter As FilterOptionEnum
            Dim mLevel As Cydalio.Connectors.Olap.Level
            Dim mVarParsedLevel As ParserLevel
            Dim mDialogSearchMembers As DialogSearchMembersComplex
            Dim mVarCVMember As CVMember
            Dim mSearchConditions As SearchConditions

            ' A Nothing argument is ignored, and the editor is left unchanged.
            If MyDataObject Is Nothing Then
                Exit Sub
            End If

            ' Each case compares GetType with Is, so only objects of exactly these types match. An
            ' instance of a subclass, or of any other type, falls through every case and nothing
            ' is inserted.
            Select Case True

                Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                    mVarHierarchy = CType(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)
                    mHierarchyParsed = New ParserObjects

                    ' A multi-level hierarchy opens the designer so the user can pick the path. A
                    ' single-level hierarchy is wrapped directly as one parsed object.
                    If mVarHierarchy.IsMultiLevel Then

                        mDialogDesignSetHierarchy = New DialogDesignHierarchy(Me,
                                                                        mVarHierarchy,
                                                                        Nothing,
                                                                        ImageList16, cScheme, Me)
                        Try
                            mDialogDesignSetHierarchy.Initialize(Nothing)
                            mDialogDesignSetHierarchy.ShowDialog()
                            ' If the dialog is cancelled, mHierarchyParsed keeps the empty
                            ' collection created above, so the Count check below skips insertion.
                            If mDialogDesignSetHierarchy.Accepted Then
                                mHierarchyParsed = mDialogDesignSetHierarchy.SetOlapPath
                            End If
                        Finally
                            ' Disposing in Finally releases the modal form even if Initialize or
                            ' ShowDialog throws, because forms shown with ShowDialog are not
                            ' disposed when they close.
                            If Not mDialogDesignSetHierarchy Is Nothing Then mDialogDesignSetHierarchy.Dispose()
                        End Try

                    Else
                        mHierarchyParsed.Add(New ParserObject(mVarHierarchy))
                    End If

                    If Not mHierarchyParsed Is Nothing AndAlso mHierarchyParsed.Count > 0 Then

                        mSetString = String.Empty

                        ' Joins the Value of each non-null parsed object with commas, so values A
                        ' and B yield "A,B". Null entries are skipped and add no separator.
                        For Each mParserObject In mHierarchyParsed

                            If Not mParserObject Is Nothing Then

                                ' A parsed object with no resolved OLAP object abandons the whole
                                ' insertion, discarding whatever was already joined.
                                If mParserObject.OlapObject Is Nothing Then
                                    Exit Sub
                                End If

                                If Not String.IsNullOrEmpty(mSetString) Then
                                    mSetString &= ","
                                End If

                                mSetString &= mParserObject.Value
                            End If
                        Next

                        AddItemToEditor(mSetString)

                    End If

                Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                    AddItemToEditor(CType(MyDataObject, Cydalio.Connectors.Olap.Level).UniqueName)

                Case MyDataObject.GetType Is GetType(Member)
                    AddItemToEditor(CType(MyDataObject, Member).UniqueName)

                Case MyDataObject.GetType Is GetType(Measure)
                    AddItemToEditor(CType(MyDataObject, Measure).UniqueName)

                Case MyDataObject.GetType Is GetType(CVMember)
                    ' Only the CVMember set is trimmed. Range and time members pass their MdxSet
                    ' unchanged.
                    AddItemToEditor(CType(MyDataObject, CVMember).MdxSet.Trim)

                Case MyDataObject.GetType Is GetType(CVRangeMember)
                    AddItemToEditor(CType(MyDataObject, CVRangeMember).MdxSet)

                Case MyDataObject.GetType Is GetType(CVTimeMember)
                    AddItemToEditor(CType(MyDataObject, CVTimeMember).MdxSet)

                Case MyDataObject.GetType Is GetType(ParserHierarchy)
                    ' Unlike a raw Hierarchy, a ParserHierarchy always opens the designer, however
                    ' many levels it has. A ParserHierarchy without an underlying hierarchy
                    ' inserts nothing.
                    mSetHierarchy = CType(CType(MyDataObject, ParserHierarchy).Hierarchy, Cydalio.Connectors.Olap.Hierarchy)

                    If mSetHierarchy Is Nothing Then
                        Exit Sub
                    End If

                    mVarSetHierarchyParsed = New ParserObjects

                    mDialogDesignCalculatedHierarchy = New DialogDesignHierarchy(Me,
                                                                    mSetHierarchy,
                                                                    Nothing,
                                                                    ImageList16, cScheme, Me)
                    Try
                        mDialogDesignCalculatedHierarchy.Initialize(Nothing)
                        mDialogDesignCalculatedHierarchy.ShowDialog()
                        If mDialogDesignCalculatedHierarchy.Accepted Then
                            mVarSetHierarchyParsed = mDialogDesignCalculatedHierarchy.SetOlapPath
                        End If
                    Finally
                        If Not mDialogDesignCalculatedHierarchy Is Nothing Then mDialogDesignCalculatedHierarchy.Dispose()
                    End Try

                    ' A cancelled dialog or an empty selection ends here without touching the
                    ' editor.
                    If mVarSetHierarchyParsed Is Nothing Then
                        Exit Sub
                    End If

                    If mVarSetHierarchyParsed.Count <= 0 Then
                        Exit Sub
                    End If

                    If Not mVarSetHierarchyParsed Is Nothing AndAlso mVarSetHierarchyParsed.Count > 0 Then

                        mSetStringVar = String.Empty

                        ' Uses the same joining rule as the Hierarchy branch: comma-separated
                        ' Values, skipping null entries, and aborting everything if any entry
                        ' lacks its OLAP object.
                        For Each mVarParserObject In mVarSetHierarchyParsed

                            If Not mVarParserObject Is Nothing Then

                                If mVarParserObject.OlapObject Is Nothing Then
                                    Exit Sub
                                End If

                                If Not String.IsNullOrEmpty(mSetStringVar) Then
                                    mSetStringVar &= ","
                                End If

                                mSetStringVar &= mVarParserObject.Value
                            End If
                        Next

                        AddItemToEditor(mSetStringVar)

                    End If

                Case MyDataObject.GetType Is GetType(ParserLevel)
                    mVarParsedLevel = CType(MyDataObject, ParserLevel)

                    If mVarParsedLevel Is Nothing Then
                        Exit Sub
                    End If

                    ' A parsed level that has not resolved to a real level cannot be searched, so
                    ' nothing is inserted.
                    If mVarParsedLevel.Level Is Nothing Then
                        Exit Sub
                    End If

                    mLevel = CType(mVarParsedLevel.Level, Cydalio.Connectors.Olap.Level)
                    ' Starts as None so that a cancelled search dialog matches no case in the
                    ' Select below and inserts nothing.
                    mTypeFilter = FilterOptionEnum.None

                    mDialogSearchMembers = New DialogSearchMembersComplex(mLevel, cScheme, False)

                    Try
                        mDialogSearchMembers.ShowDialog(Me)

                        If mDialogSearchMembers.Accepted Then
                            mTypeFilter = mDialogSearchMembers.FilterOption
                        End If

                        Select Case mTypeFilter
                            Case FilterOptionEnum.AllMembers
                                ' AllMembers inserts the level's unique name, so the level itself
                                ' stands for its members.
                                AddItemToEditor(mLevel.UniqueName)

                            ' Include, Exclude and Custom build a CVMember from the level and the
                            ' dialog's search conditions, then insert its MDX set.
                            Case FilterOptionEnum.Include, FilterOptionEnum.Exclude, FilterOptionEnum.Custom
                                mSearchConditions = CType(mDialogSearchMembers.SearchConditions, SearchConditions)
                                mVarCVMember = Nothing

                                ' With no conditions, mVarCVMember stays Nothing and the check
                                ' below skips insertion.
                                If Not mSearchConditions Is Nothing AndAlso mSearchConditions.Count > 0 Then
                                    mVarCVMember = New CVMember(mLevel)
                                    mVarCVMember.SearchMember(mSearchConditions)
                                End If

                                If Not mVarCVMember Is Nothing Then
                                    AddItemToEditor(mVarCVMember.MdxSet)
                                End If
                        End Select

                    Finally
                        ' The search dialog is disposed in Finally, so it is released even when
                        ' member search or insertion throws.
                        If Not mDialogSearchMembers Is Nothing Then mDialogSearchMembers.Dispose()
                    End Try

                ' Calculated members, calculated sets, level properties and named sets are all
                ' inserted by their unique name, just like levels, members and measures.
                Case MyDataObject.GetType Is GetType(CalculatedMember)
                    AddItemToEditor(CType(MyDataObject, CalculatedMember).UniqueName)

                Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                    AddItemToEditor(CType(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet).UniqueName)

                Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.LevelProperty)
                    AddItemToEditor(CType(MyDataObject, Cydalio.Connectors.Olap.LevelProperty).UniqueName)

                Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)
                    AddItemToEditor(CType(MyDataObject, Cydalio.Connectors.Olap.NamedSet).UniqueName)

                ' Text is passed on unchanged through CStr. This is the form every other branch
                ' reduces its object to.
                Case MyDataObject.GetType Is GetType(String)
                    AddItemToEditor(CStr(MyDataObject))

            End Select

        End Sub

#End Region

    End Class

End Namespace
