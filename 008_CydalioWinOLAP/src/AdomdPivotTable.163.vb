' Creates, edits or removes a calculated member of this pivot table, and re-runs the query when a
' row or column axis changes. The operation code picks a branch. Each branch checks the passed
' object and uses GetTableAxisIndex to find the axis its hierarchy sits on. For create and edit,
' it also shows a modal DialogPivotCalculatedMember. The row or column parser of ParserBuilder is
' then updated and prepares its MDX, and the string form of mvarParserBuilder becomes the query. A
' single ExecuteQuery at the end runs it, so a branch skips execution just by leaving mvarMdx
' empty.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source

''' <summary>
''' This class represent the Pivot Table.
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyObject must be a Hierarchy for create and a CalculatedMember for edit and remove. The
    ''' GetType Is test matches the exact type only, so a derived type or the wrong kind of object
    ''' falls through silently with no query run. Operation codes other than these three do nothing.
    ''' </summary>
    Private Sub DoCalculatedMemberOperation(ByVal MyOperation As PivotTableOperations, MyObject As Object)
        Dim mvarMdx As String
        Dim mvarCalculatedMember As CalculatedMember
        Dim mvarHierarchy As Hierarchy
        Dim mvarAxis As PivotAxisIndex
        Dim mvarDialogCalculatedMember As DialogPivotCalculatedMember
        Dim mvarParserHierarchy As ParserHierarchy

        Dim mvarTempCalculatedMember As CalculatedMember
        Dim mvarTempHierarchy As Hierarchy
        Dim mvarSave As Boolean
        Dim mvarTempAxis As PivotAxisIndex

        Dim mvarDialogTempCalculatedMember As DialogPivotCalculatedMember
        Dim mvarTempParserHierarchy As ParserHierarchy

        Dim mvarNewTempCalculatedMember As CalculatedMember

        Dim mvarNewTempHierarchy As Hierarchy
        Dim mvarNewTempParserHierarchy As ParserHierarchy
        Dim mvarNewTempAxis As PivotAxisIndex

        ' Starting empty is what lets a cancelled dialog, a slicer or other axis, or an unhandled
        ' operation end without any query being executed.
        mvarMdx = String.Empty
        Select Case MyOperation
            Case PivotTableOperations.CalculatedMember_Create
                If MyObject Is Nothing Then Exit Sub
                If MyObject.GetType Is GetType(Hierarchy) Then
                    mvarHierarchy = MyObject
                    ' A hierarchy that is not placed on any table axis yields None, and the create
                    ' is abandoned before any dialog is shown.
                    mvarAxis = GetTableAxisIndex(mvarHierarchy)
                    If mvarAxis = PivotAxisIndex.None Then Exit Sub
                    mvarCalculatedMember = Nothing
                    mvarDialogCalculatedMember = New DialogPivotCalculatedMember(Me, mvarHierarchy, ImageList16, ColorSchema, Me)
                    Using mvarDialogCalculatedMember
                        ' Setting CalculatedMember to Nothing opens the dialog for a new member
                        ' rather than an existing one.
                        mvarDialogCalculatedMember.CalculatedMember = Nothing
                        mvarDialogCalculatedMember.ShowDialog(Me)
                        ' Only a confirmed dialog yields a member. Otherwise it stays Nothing and
                        ' the query is left unchanged.
                        If mvarDialogCalculatedMember.DialogOk = True Then
                            mvarCalculatedMember = mvarDialogCalculatedMember.CalculatedMember
                        End If
                    End Using
                    If mvarCalculatedMember IsNot Nothing Then
                        mvarParserHierarchy = Nothing
                        Select Case mvarAxis
                            ' On the slicer axis only the parser hierarchy is looked up. Nothing
                            ' is added and mvarMdx stays empty, so creating a member on a filter
                            ' hierarchy runs no query.
                            Case PivotAxisIndex.Slicer
                                mvarParserHierarchy = ParserBuilder.FilterParser.ParserHierarchies(mvarHierarchy.UniqueName)
                            Case PivotAxisIndex.AxisIndexColumn
                                mvarParserHierarchy = ParserBuilder.ColumnParser.ParserHierarchies(mvarHierarchy.UniqueName)
                                ' The member is wrapped in a ParserObject and added before
                                ' PrepareMdx, so the prepared MDX includes it. The create path
                                ' passes False to PrepareMdx, while the edit and remove paths pass
                                ' True.
                                ParserBuilder.ColumnParser.AddParserObject(New ParserObject(mvarCalculatedMember), True)
                                ParserBuilder.ColumnParser.PrepareMdx(mvarAxis, False)
                                ' The query text is the string conversion of mvarParserBuilder,
                                ' taken after the axis parser has prepared its MDX.
                                mvarMdx = CStr(mvarParserBuilder)
                            Case PivotAxisIndex.AxisIndexRow
                                mvarParserHierarchy = ParserBuilder.RowParser.ParserHierarchies(mvarHierarchy.UniqueName)
                                ' Same steps as the column case, applied to the row parser.
                                ParserBuilder.RowParser.AddParserObject(New ParserObject(mvarCalculatedMember), True)
                                ParserBuilder.RowParser.PrepareMdx(mvarAxis, False)
                                mvarMdx = CStr(mvarParserBuilder)
                        End Select
                    End If
                End If
            Case PivotTableOperations.CalculatedMember_Edit
                If MyObject Is Nothing Then Exit Sub
                If MyObject.GetType Is GetType(CalculatedMember) Then
                    mvarTempCalculatedMember = MyObject
                    mvarTempHierarchy = CType(MyObject, CalculatedMember).Hierarchy
                    ' A member without a hierarchy cannot be mapped to an axis, so the edit stops
                    ' here.
                    If mvarTempHierarchy Is Nothing Then Exit Sub
                    mvarTempAxis = GetTableAxisIndex(mvarTempHierarchy)
                    mvarSave = False
                    If mvarTempAxis = PivotAxisIndex.None Then Exit Sub
                    ' The dialog receives the existing member instance, both in the constructor
                    ' and through CalculatedMember. After OK the axis is only re-prepared; no
                    ' object is added to or replaced in the parser.
                    mvarDialogTempCalculatedMember = New DialogPivotCalculatedMember(Me, mvarTempCalculatedMember, ImageList16, ColorSchema, Me)
                    Using mvarDialogTempCalculatedMember
                        mvarDialogTempCalculatedMember.CalculatedMember = mvarTempCalculatedMember
                        mvarDialogTempCalculatedMember.ShowDialog(Me)
                        ' Nothing is read back from the dialog. Only the dialog's OK decides
                        ' whether the axis is rebuilt.
                        If mvarDialogTempCalculatedMember.DialogOk = True Then
                            mvarSave = True
                        End If
                    End Using
                    If mvarSave = True Then
                        mvarTempParserHierarchy = Nothing
                        Select Case mvarTempAxis
                            Case PivotAxisIndex.AxisIndexColumn
                                mvarTempParserHierarchy = ParserBuilder.ColumnParser.ParserHierarchies(mvarTempHierarchy.UniqueName)
                                ' There is no slicer case in this branch, so editing a member
                                ' whose hierarchy is on the filter axis runs no query.
                                ParserBuilder.ColumnParser.PrepareMdx(mvarTempAxis, True)
                                mvarMdx = CStr(mvarParserBuilder)
                            Case PivotAxisIndex.AxisIndexRow
                                mvarTempParserHierarchy = ParserBuilder.RowParser.ParserHierarchies(mvarTempHierarchy.UniqueName)
                                ParserBuilder.RowParser.PrepareMdx(mvarTempAxis, True)
                                mvarMdx = CStr(mvarParserBuilder)
                        End Select
                    End If
                End If
            Case PivotTableOperations.CalculatedMember_Remove
                If MyObject Is Nothing Then Exit Sub
                If MyObject.GetType Is GetType(CalculatedMember) Then
                    mvarNewTempCalculatedMember = MyObject
                    mvarNewTempHierarchy = CType(MyObject, CalculatedMember).Hierarchy
                    If mvarNewTempHierarchy Is Nothing Then Exit Sub
                    mvarNewTempAxis = GetTableAxisIndex(mvarNewTempHierarchy)
                    mvarNewTempParserHierarchy = Nothing
                    ' No None axis check is needed here, because only the column and row cases
                    ' act. Any other axis leaves the MDX empty.
                    Select Case mvarNewTempAxis
                        Case PivotAxisIndex.AxisIndexColumn
                            mvarNewTempParserHierarchy = ParserBuilder.ColumnParser.ParserHierarchies(mvarNewTempHierarchy.UniqueName)
                            ' Removal from the parser comes before PrepareMdx, so the rebuilt
                            ' column axis no longer contains the member.
                            ParserBuilder.ColumnParser.RemoveCalculatedMember(mvarNewTempCalculatedMember)
                            ParserBuilder.ColumnParser.PrepareMdx(mvarNewTempAxis, True)
                            mvarMdx = CStr(mvarParserBuilder)
                        Case PivotAxisIndex.AxisIndexRow
                            mvarNewTempParserHierarchy = ParserBuilder.RowParser.ParserHierarchies(mvarNewTempHierarchy.UniqueName)
                            ' Same order as the column case: remove first, then prepare the row
                            ' MDX.
                            ParserBuilder.RowParser.RemoveCalculatedMember(mvarNewTempCalculatedMember)
                            ParserBuilder.RowParser.PrepareMdx(mvarNewTempAxis, True)
                            mvarMdx = CStr(mvarParserBuilder)
                    End Select
                End If
        End Select
        ' At most one query runs per call, and the False argument is the same for all three
        ' operations.
        If Not String.IsNullOrEmpty(mvarMdx) Then
            ExecuteQuery(mvarMdx, False)
        End If
    End Sub
End Class
