' Adds a cube object to the rows, columns, slicer filter or report filters of an AdomdPivotTable,
' then reruns the pivot's query. DoDimensionSourceRequest branches first on the requested target
' and then on the exact runtime type of the object. It turns the object into parser objects and
' adds them to the matching axis parser of the shared mvarParserBuilder. It then rebuilds that
' axis's MDX and converts the builder to a query string for ExecuteQuery. Parent-child hierarchies
' and ParserHierarchy objects are expanded through GetAddRemoveMembers and added as a hierarchy
' set; other objects become a single ParserObject. For the slicer filter target, objects that
' carry no member of their own open a member-selection dialog first.
Imports Cydalio.Connectors.Olap


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns without changing anything when MyDataObject is Nothing or no case matches its type.
    ''' Matching compares GetType for exact equality, so a subclass of a listed type is not
    ''' recognised. MyDataObject is ByRef but is only read here.
    ''' </summary>
    Public Overrides Sub DoDimensionSourceRequest(ByVal MyProperty As Cydalio.Win.OLAP.CubeObjectsSourceEnum, ByRef MyDataObject As Object)
        ' pgObj starts as Nothing so the check after each type switch can tell whether any case
        ' produced a single object to add. Hierarchy paths that produce no set also reach that
        ' check with pgObj still Nothing and exit there.
        Dim pgObj As Cydalio.OlapParser.ParserObject = Nothing
        Dim strQuery As String

        Dim pchDim As Cydalio.Connectors.Olap.Hierarchy
        Dim pchHier As Cydalio.Connectors.Olap.Hierarchy
        Dim pchLevel As Cydalio.Connectors.Olap.Level

        Dim pgSet As Cydalio.OlapParser.ParserObjects
        Dim ColMembers As Cydalio.OlapParser.ParserObjects

        Dim pgLev As Cydalio.OlapParser.ParserLevel
        Dim objectValue As Object

        Dim fDimSel As Cydalio.Win.OLAP.Source.DialogSelectFilterMembers


        ' Each target follows the same order: add to one axis parser, prepare that parser, convert
        ' the builder to text, then execute. Rows and columns use PrepareMdx with their axis index
        ' and False; both filter targets use FilterParser.PrepareWhereMdx(True) instead.
        Select Case MyProperty
            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.AddToRow
                If MyDataObject Is Nothing Then Exit Sub

                ' Select Case True runs only the first case whose type test is true, so the order
                ' of cases matters only if two tests could match the same object.
                Select Case True
                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                        pchHier = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)
                        ' A parent-child hierarchy is added as a whole set built by
                        ' GetAddRemoveMembers rather than as one level. If that returns Nothing or
                        ' an empty set, the row axis is left untouched and the method later exits
                        ' because pgObj is still Nothing.
                        If pchHier.IsParentChildHierarchy Then
                            pgSet = GetAddRemoveMembers(pchHier, Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined)
                            If pgSet IsNot Nothing AndAlso pgSet.Count > 0 Then
                                mvarParserBuilder.RowParser.AddHierarchy(pgSet)
                                mvarParserBuilder.RowParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.Rows, False)
                                strQuery = CStr(mvarParserBuilder)
                                If Not String.IsNullOrEmpty(strQuery) Then
                                    ExecuteQuery(strQuery, False)
                                End If
                                ' Returning here skips the single-object step below, which only
                                ' applies to cases that set pgObj.
                                Exit Sub
                            End If
                        Else
                            ' Picks the level to place for a regular hierarchy. Example: with
                            ' levels (All, Year, Month) and Year holding 12 members, Year is used
                            ' because 12 < 100. With 250 members the first level is kept. The
                            ' hierarchy must have at least one level for Levels(0) to exist.
                            pchLevel = pchHier.Levels(0)
                            ' AndAlso short-circuits, so Levels(1) is read only when a second
                            ' level exists.
                            If pchHier.Levels.Count > 1 AndAlso pchHier.Levels(1).MemberCount < 100 Then
                                pchLevel = pchHier.Levels(1)
                            End If
                            pgObj = New Cydalio.OlapParser.ParserObject(pchLevel)
                        End If

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet).Heirarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSet)
                        ' Only the first entry of the named set's Heirarchies is taken.
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.NamedSet).Heirarchies(0)
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.NamedSet))

                    ' A ParserHierarchy is always expanded through GetAddRemoveMembers, whether or
                    ' not it is parent-child, and its set is added to the row axis like the
                    ' parent-child case above.
                    Case MyDataObject.GetType() Is GetType(Cydalio.OlapParser.ParserHierarchy)
                        pchHier = DirectCast(MyDataObject, Cydalio.OlapParser.ParserHierarchy).Hierarchy
                        pgSet = New Cydalio.OlapParser.ParserObjects
                        pgSet = GetAddRemoveMembers(pchHier, Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined)
                        If pgSet IsNot Nothing AndAlso pgSet.Count > 0 Then
                            mvarParserBuilder.RowParser.AddHierarchy(pgSet)
                            mvarParserBuilder.RowParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.Rows, False)
                            strQuery = CStr(mvarParserBuilder)
                            If Not String.IsNullOrEmpty(strQuery) Then
                                ExecuteQuery(strQuery, False)
                            End If
                            Exit Sub
                        End If

                    ' A ParserLevel is unwrapped to its underlying level. A missing level ends the
                    ' request before any parser is changed.
                    Case MyDataObject.GetType() Is GetType(Cydalio.OlapParser.ParserLevel)
                        pgLev = DirectCast(MyDataObject, Cydalio.OlapParser.ParserLevel)
                        objectValue = pgLev.Level
                        If objectValue Is Nothing Then Exit Sub
                        pgObj = New Cydalio.OlapParser.ParserObject(objectValue)

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CVMember)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CVMember).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CVMember))
                End Select

                ' Reached by every case that did not exit already. Nothing here means no usable
                ' object was found.
                If pgObj Is Nothing Then Exit Sub

                ' The object is appended to the row parser and the row MDX is regenerated before
                ' the builder is turned into text, so the query string includes the new row
                ' content.
                mvarParserBuilder.RowParser.AddParserObject(pgObj)
                mvarParserBuilder.RowParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.Rows, False)
                ' The query text comes from the builder as a whole. If it is empty, nothing is
                ' executed, but the object stays added to the row parser.
                strQuery = CStr(mvarParserBuilder)
                If Not String.IsNullOrEmpty(strQuery) Then
                    ExecuteQuery(strQuery, False)
                End If

            ' Mirrors the row branch using ColumnParser and the Columns axis index. Unlike rows,
            ' this branch also accepts a KPIMember.
            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.AddToColumn
                If MyDataObject Is Nothing Then Exit Sub

                Select Case True
                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                        pchHier = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)
                        ' Same parent-child expansion as for rows. The set is added to the column
                        ' parser only when GetAddRemoveMembers returns at least one object.
                        If pchHier.IsParentChildHierarchy Then
                            pgSet = GetAddRemoveMembers(pchHier, Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined)
                            If pgSet IsNot Nothing AndAlso pgSet.Count > 0 Then
                                mvarParserBuilder.ColumnParser.AddHierarchy(pgSet)
                                mvarParserBuilder.ColumnParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.Columns, False)
                                strQuery = CStr(mvarParserBuilder)
                                If Not String.IsNullOrEmpty(strQuery) Then
                                    ExecuteQuery(strQuery, False)
                                End If
                                Exit Sub
                            End If
                        Else
                            ' Same level choice as for rows: the second level is used when it
                            ' exists and has fewer than 100 members, otherwise the first level is
                            ' used.
                            pchLevel = pchHier.Levels(0)
                            If pchHier.Levels.Count > 1 AndAlso pchHier.Levels(1).MemberCount < 100 Then
                                pchLevel = pchHier.Levels(1)
                            End If
                            pgObj = New Cydalio.OlapParser.ParserObject(pchLevel)
                        End If

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet).Heirarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSet)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.NamedSet).Heirarchies(0)
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.NamedSet))

                    ' A KPIMember is attributed to the cube's measure hierarchy, read from
                    ' Me.Cube, rather than to a hierarchy of its own.
                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.KPIMember)
                        pchDim = Me.Cube.MeasureHeirarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.KPIMember))

                    ' Like the row case, a ParserHierarchy is expanded and added to the columns as
                    ' a hierarchy set, ending the request here when the set is non-empty.
                    Case MyDataObject.GetType() Is GetType(Cydalio.OlapParser.ParserHierarchy)
                        pchHier = DirectCast(MyDataObject, Cydalio.OlapParser.ParserHierarchy).Hierarchy
                        pgSet = New Cydalio.OlapParser.ParserObjects
                        pgSet = GetAddRemoveMembers(pchHier, Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined)
                        If pgSet IsNot Nothing AndAlso pgSet.Count > 0 Then
                            mvarParserBuilder.ColumnParser.AddHierarchy(pgSet)
                            mvarParserBuilder.ColumnParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.Columns, False)
                            strQuery = CStr(mvarParserBuilder)
                            If Not String.IsNullOrEmpty(strQuery) Then
                                ExecuteQuery(strQuery, False)
                            End If
                            Exit Sub
                        End If

                    Case MyDataObject.GetType() Is GetType(Cydalio.OlapParser.ParserLevel)
                        pgLev = DirectCast(MyDataObject, Cydalio.OlapParser.ParserLevel)
                        objectValue = pgLev.Level
                        If objectValue Is Nothing Then Exit Sub
                        pgObj = New Cydalio.OlapParser.ParserObject(objectValue)

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CVMember)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CVMember).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CVMember))
                End Select

                If pgObj Is Nothing Then Exit Sub

                ' Appends the single object to the column parser and regenerates the column MDX
                ' before the query text is taken.
                mvarParserBuilder.ColumnParser.AddParserObject(pgObj)
                mvarParserBuilder.ColumnParser.PrepareMdx(Cydalio.Olap.Data.PivotAxisIndex.Columns, False)
                strQuery = CStr(mvarParserBuilder)
                If Not String.IsNullOrEmpty(strQuery) Then
                    ExecuteQuery(strQuery, False)
                End If

            ' Collects the members for the slicer filter in ColMembers. Member, Measure and
            ' CalculatedMember add themselves directly. Hierarchy, Level, ParserHierarchy and
            ' ParserLevel only identify the hierarchy, which leaves ColMembers empty so the dialog
            ' below asks for members.
            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.AddToFilter
                If MyDataObject Is Nothing Then Exit Sub

                ' pchDim is cleared so that a type this branch does not list, such as
                ' CalculatedSet, NamedSet, KPIMember or CVMember, leaves it Nothing and stops the
                ' request before any dialog.
                pchDim = Nothing
                ColMembers = New Cydalio.OlapParser.ParserObjects

                Select Case True
                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level).Hierarchy

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member).Hierarchy
                        ' The object is passed to the ParserObject constructor as it stands, typed
                        ' as Object, rather than cast first.
                        ColMembers.Add(New Cydalio.OlapParser.ParserObject(MyDataObject))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure).Hierarchy
                        ColMembers.Add(New Cydalio.OlapParser.ParserObject(MyDataObject))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                        ColMembers.Add(New Cydalio.OlapParser.ParserObject(MyDataObject))

                    Case MyDataObject.GetType() Is GetType(Cydalio.OlapParser.ParserHierarchy)
                        pchDim = DirectCast(MyDataObject, Cydalio.OlapParser.ParserHierarchy).Hierarchy

                    Case MyDataObject.GetType() Is GetType(Cydalio.OlapParser.ParserLevel)
                        pgLev = DirectCast(MyDataObject, Cydalio.OlapParser.ParserLevel)
                        If pgLev Is Nothing Then Exit Sub
                        ' A ParserLevel without a level gives no hierarchy to choose members from,
                        ' so the request ends here.
                        If pgLev.Level Is Nothing Then Exit Sub
                        pchDim = pgLev.Level.Hierarchy
                End Select

                If pchDim Is Nothing Then Exit Sub

                ' The dialog appears only when the dropped object did not already supply a member.
                If ColMembers.Count = 0 Then
                    ' The dialog lists members of pchDim, uses the table's ColorSchema, and allows
                    ' several selections. ShowDialog blocks until the user closes it.
                    fDimSel = New Cydalio.Win.OLAP.Source.DialogSelectFilterMembers(pchDim, Me.ColorSchema, True)

                    Try
                        fDimSel.MultiSelect = True
                        fDimSel.ShowDialog()
                        ' On cancel, ColMembers keeps the empty collection created above, so the
                        ' count check below ends the request without touching the filter.
                        If fDimSel.DialogOk Then
                            ColMembers = fDimSel.ParserObjects
                        End If
                    Finally
                        ' Disposing in Finally releases the dialog even if showing it or reading
                        ' its selection throws.
                        If Not (fDimSel Is Nothing) Then fDimSel.Dispose()
                    End Try
                End If

                ' The dialog's ParserObjects may be Nothing or empty. Both are checked before
                ' anything is added to FilterParser.
                If ColMembers Is Nothing Then Exit Sub
                If ColMembers.Count <= 0 Then Exit Sub

                ' The members are appended to whatever the filter axis already holds.
                ' Reuses pgObj as the loop variable; its earlier value is not needed in this
                ' branch.
                For Each pgObj In ColMembers
                    mvarParserBuilder.FilterParser.AddParserObject(pgObj)
                Next
                ' The filter axis is prepared only after at least one member has been added.
                mvarParserBuilder.FilterParser.PrepareWhereMdx(True)

                ' Converts the builder after the WHERE part is prepared. An empty result skips
                ' execution, but the added filter members remain in FilterParser.
                strQuery = CStr(mvarParserBuilder)
                If Not String.IsNullOrEmpty(strQuery) Then
                    ExecuteQuery(strQuery, False)
                End If

            ' Uses the same type dispatch as the column branch, but everything goes to
            ' FilterParser and no dialog is shown. A level or hierarchy is added as-is instead of
            ' asking for members.
            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.AddToReportFilters
                If MyDataObject Is Nothing Then Exit Sub

                Select Case True
                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                        pchHier = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)
                        If pchHier.IsParentChildHierarchy Then
                            ' Report filters expand parent-child hierarchies with AxisIndexPages,
                            ' whereas rows and columns pass AxisIndexUndefined.
                            pgSet = GetAddRemoveMembers(pchHier, Cydalio.Olap.Data.PivotAxisIndex.AxisIndexPages)
                            If pgSet IsNot Nothing AndAlso pgSet.Count > 0 Then
                                ' The expanded set is added as a hierarchy to the filter parser,
                                ' and the WHERE clause is rebuilt before the query is taken.
                                mvarParserBuilder.FilterParser.AddHierarchy(pgSet)
                                mvarParserBuilder.FilterParser.PrepareWhereMdx(True)
                                strQuery = CStr(mvarParserBuilder)
                                If Not String.IsNullOrEmpty(strQuery) Then
                                    ExecuteQuery(strQuery, False)
                                End If
                                Exit Sub
                            End If
                        Else
                            ' Same level choice as for rows and columns: the second level if
                            ' present and under 100 members, otherwise the first.
                            pchLevel = pchHier.Levels(0)
                            If pchHier.Levels.Count > 1 AndAlso pchHier.Levels(1).MemberCount < 100 Then
                                pchLevel = pchHier.Levels(1)
                            End If
                            pgObj = New Cydalio.OlapParser.ParserObject(pchLevel)
                        End If

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet).Heirarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet))

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSet)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.NamedSet).Heirarchies(0)
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.NamedSet))

                    ' As for columns, a KPIMember is tied to the cube's measure hierarchy.
                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.KPIMember)
                        pchDim = Me.Cube.MeasureHeirarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.KPIMember))

                    ' A ParserHierarchy is expanded for the pages axis and added as a hierarchy
                    ' set. The request returns here only when that set is non-empty.
                    Case MyDataObject.GetType() Is GetType(Cydalio.OlapParser.ParserHierarchy)
                        pchHier = DirectCast(MyDataObject, Cydalio.OlapParser.ParserHierarchy).Hierarchy
                        pgSet = New Cydalio.OlapParser.ParserObjects
                        pgSet = GetAddRemoveMembers(pchHier, Cydalio.Olap.Data.PivotAxisIndex.AxisIndexPages)
                        If pgSet IsNot Nothing AndAlso pgSet.Count > 0 Then
                            mvarParserBuilder.FilterParser.AddHierarchy(pgSet)
                            mvarParserBuilder.FilterParser.PrepareWhereMdx(True)
                            strQuery = CStr(mvarParserBuilder)
                            If Not String.IsNullOrEmpty(strQuery) Then
                                ExecuteQuery(strQuery, False)
                            End If
                            Exit Sub
                        End If

                    Case MyDataObject.GetType() Is GetType(Cydalio.OlapParser.ParserLevel)
                        pgLev = DirectCast(MyDataObject, Cydalio.OlapParser.ParserLevel)
                        objectValue = pgLev.Level
                        If objectValue Is Nothing Then Exit Sub
                        pgObj = New Cydalio.OlapParser.ParserObject(objectValue)

                    Case MyDataObject.GetType() Is GetType(Cydalio.Connectors.Olap.CVMember)
                        pchDim = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CVMember).Hierarchy
                        pgObj = New Cydalio.OlapParser.ParserObject(DirectCast(MyDataObject, Cydalio.Connectors.Olap.CVMember))
                End Select

                ' With no single object produced, the filter parser is left unchanged.
                If pgObj Is Nothing Then Exit Sub

                ' Appends the single object to the filter parser, then rebuilds the WHERE part
                ' with the same call used by the slicer filter branch.
                mvarParserBuilder.FilterParser.AddParserObject(pgObj)
                mvarParserBuilder.FilterParser.PrepareWhereMdx(True)
                strQuery = CStr(mvarParserBuilder)
                If Not String.IsNullOrEmpty(strQuery) Then
                    ExecuteQuery(strQuery, False)
                End If
        End Select
    End Sub
End Class
