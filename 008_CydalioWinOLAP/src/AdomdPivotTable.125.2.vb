' Turns a menu command that carries a dragged cube object into a layout edit on the pivot's row or
' column axis, either replacing a hierarchy there or inserting next to it. The menu item's Tag
' holds a PivotDragObject. Its Destination is resolved to the hierarchy being targeted, and its
' Source is resolved to its own hierarchy and wrapped in a ParserObject. Layout.Slicer,
' Layout.Rows and Layout.Columns are changed in place, and the edited axis is applied. The query
' text is then read from mvarParserBuilder and passed to ExecuteQuery. On every path that edits an
' axis, the query is read only after Apply, so the query it runs matches the new layout.
#Region " Imports "

Imports System.Windows.Forms

Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Imports Cydalio.Olap.Data

#End Region

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Event Handlers "

#Region " AddReplaceDimension "

#Region " Master Event Handler "

    ''' <summary>
    ''' Handles a menu item whose Tag is a PivotDragObject. The object's Operation (Replace,
    ''' AddAfter or AddBefore) and its PivotAxis (Row or Column) choose one of six branches. Any
    ''' input it cannot resolve ends the method quietly: no exception is raised and no query is run.
    ''' </summary>
    Private Sub OnAddReplaceDimension(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub
        ' The type check is exact, so a class derived from ToolStripMenuItem is rejected here as
        ' well.
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Exit Sub

        Dim menuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)
        If menuItem Is Nothing Then Exit Sub
        If menuItem.Tag Is Nothing Then Exit Sub
        ' The Tag must be exactly a PivotDragObject, because the rest of the method reads its
        ' Source, Destination, Operation, PivotAxis and DataObject.
        If menuItem.Tag.GetType() IsNot GetType(AdomdPivotTable.PivotDragObject) Then Exit Sub

        Dim dragObj As AdomdPivotTable.PivotDragObject = CType(menuItem.Tag, AdomdPivotTable.PivotDragObject)
        If dragObj.Source Is Nothing Then Exit Sub

        Dim sourceUniqueName As String = String.Empty
        Dim sourceHierarchy As Hierarchy = Nothing
        Dim destinationHierarchy As Hierarchy = Nothing

        ' Hierarchy of the drop destination
        Select Case True
            ' Select Case True runs the first Case whose test is True. A Destination of any other
            ' type leaves destinationHierarchy as Nothing, and the method exits below.
            Case dragObj.Destination.GetType() Is GetType(Hierarchy)
                destinationHierarchy = CType(dragObj.Destination, Hierarchy)
            Case dragObj.Destination.GetType() Is GetType(AdomdClient.Member)
                ' A raw ADOMD member carries no hierarchy of this model, so the helper looks up
                ' its owner in Me.Cube.
                destinationHierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, CType(dragObj.Destination, AdomdClient.Member))
            Case dragObj.Destination.GetType() Is GetType(PivotMember)
                destinationHierarchy = CType(dragObj.Destination, PivotMember).Hierarchy
        End Select

        ' Every branch below replaces at, or inserts beside, this hierarchy, so without it there
        ' is nothing to edit.
        If destinationHierarchy Is Nothing Then Exit Sub

        ' Hierarchy of the dragged object
        Select Case True
            ' The source hierarchy is used below to fetch selected members and to take the
            ' hierarchy off the slicer.
            Case dragObj.Source.GetType() Is GetType(Level)
                ' A level stands for all of its members. For example, a level with unique name
                ' [Date].[Year] gives [Date].[Year].MEMBERS.
                sourceUniqueName = CType(dragObj.Source, Level).UniqueName & ".MEMBERS"
                sourceHierarchy = CType(dragObj.Source, Level).ParentHierarchy
            Case dragObj.Source.GetType() Is GetType(Member)
                Dim sourceMember As Member = CType(dragObj.Source, Member)
                ' A member with an Expression that matches an entry in Definition.PivotWithMembers
                ' is turned into a CalculatedMember, so that later it is wrapped through the
                ' CalculatedMember ParserObject constructor rather than the plain Member one.
                If Not String.IsNullOrEmpty(sourceMember.Expression) Then
                    If Me.IsPivotWithMember(sourceMember.UniqueName) Then
                        If Me.Definition.PivotWithMembers.Count > 0 Then
                            ' Check if it is a calculated member
                            For Each withMember As PivotWithMember In CType(Me.Definition.PivotWithMembers, List(Of PivotWithMember))
                                ' Entries are matched by exact, case-sensitive unique name through
                                ' String.Equals. If no entry matches, the loop ends and the
                                ' plain-member handling after it is used.
                                If withMember.MemberUniqueName.Equals(sourceMember.UniqueName) Then
                                    sourceUniqueName = sourceMember.UniqueName
                                    sourceHierarchy = sourceMember.ParentHierarchy
                                    Dim calculatedMember As New CalculatedMember(sourceMember.ParentLevel)
                                    calculatedMember.Expression = sourceMember.Expression
                                    calculatedMember.Name = sourceMember.Name
                                    calculatedMember.UniqueName = sourceMember.UniqueName
                                    ' Source is overwritten on the shared drag object. Every later
                                    ' type test on dragObj.Source therefore sees CalculatedMember,
                                    ' not Member.
                                    dragObj.Source = calculatedMember
                                    ' Exit Select leaves the enclosing Select Case True, not just
                                    ' the loop. This keeps the values set just above from being
                                    ' overwritten by the plain-member assignments that follow.
                                    Exit Select
                                End If
                            Next
                        End If
                    End If
                End If
                ' Reached for ordinary members, and for expression members that have no matching
                ' with-member entry.
                sourceUniqueName = CType(dragObj.Source, Member).UniqueName
                sourceHierarchy = CType(dragObj.Source, Member).ParentHierarchy
            Case dragObj.Source.GetType() Is GetType(Measure)
                sourceUniqueName = CType(dragObj.Source, Measure).UniqueName
                sourceHierarchy = CType(dragObj.Source, Measure).ParentHierarchy
            Case dragObj.Source.GetType() Is GetType(PivotFilter)
                sourceUniqueName = CType(dragObj.Source, PivotFilter).UniqueName
                ' A filter gives a hierarchy here, but the ParserObject chains below have no
                ' PivotFilter case. sourceObject then stays Nothing, and every branch exits before
                ' the layout is changed.
                sourceHierarchy = CType(dragObj.Source, PivotFilter).Hierarchy
            Case dragObj.Source.GetType() Is GetType(CalculatedMember)
                sourceUniqueName = CType(dragObj.Source, CalculatedMember).UniqueName
                sourceHierarchy = CType(dragObj.Source, CalculatedMember).ParentHierarchy
            Case dragObj.Source.GetType() Is GetType(CalculatedSet)
                sourceUniqueName = CType(dragObj.Source, CalculatedSet).UniqueName
                sourceHierarchy = CType(dragObj.Source, CalculatedSet).ParentHierarchy
            Case dragObj.Source.GetType() Is GetType(NamedSet)
                sourceUniqueName = CType(dragObj.Source, NamedSet).UniqueName
                ' A named set can span several hierarchies. Only the first one is used as the
                ' source hierarchy.
                sourceHierarchy = CType(dragObj.Source, NamedSet).Hierarchies(0)
        End Select

        ' Stays empty unless a branch applies an axis change. The final check uses this to decide
        ' whether a query runs.
        Dim query As String = ""

        ' ***** REPLACE THE CURRENT AXIS WITH THE DRAGGED ONE, OR ADD IT *****
        Select Case dragObj.Operation
            ' Replace swaps the destination hierarchy on the chosen axis for the dragged object.
            Case PivotDragObject.OperationEnum.Replace
                Select Case dragObj.PivotAxis
                    Case PivotAxisIndex.Column
                        ' The column branch needs at least one axis in the definition. If the
                        ' guard fails, query stays empty and nothing is executed.
                        If Me.Definition.Axes IsNot Nothing AndAlso Me.Definition.Axes.Count > 0 Then
                            Dim selectedMembers As New ParserObjects
                            ' When the drag data is a whole hierarchy, the members currently
                            ' selected in the source hierarchy are placed instead of the single
                            ' source object. An empty selection cancels the whole operation.
                            If dragObj.DataObject IsNot Nothing AndAlso dragObj.DataObject.GetType() Is GetType(Hierarchy) Then
                                selectedMembers = Me.GetSelectedMembers(sourceHierarchy)
                                If selectedMembers.Count <= 0 Then Exit Sub
                            End If

                            ' Builds the ParserObject for the source from its runtime type. The
                            ' type list is the same in all six branches, and any type not listed
                            ' ends the method.
                            Dim sourceObject As ParserObject = Nothing
                            If dragObj.Source.GetType() Is GetType(Level) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, Level))
                            ElseIf dragObj.Source.GetType() Is GetType(Member) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, Member))
                            ElseIf dragObj.Source.GetType() Is GetType(Measure) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, Measure))
                            ElseIf dragObj.Source.GetType() Is GetType(CalculatedMember) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, CalculatedMember))
                            ElseIf dragObj.Source.GetType() Is GetType(CalculatedSet) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, CalculatedSet))
                            ElseIf dragObj.Source.GetType() Is GetType(NamedSet) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, NamedSet))
                            End If
                            If sourceObject Is Nothing Then Exit Sub

                            ' If the layout reports PivotAxisIndex.None for the source hierarchy,
                            ' it is removed from the slicer and the slicer is refreshed before the
                            ' hierarchy is placed on the axis.
                            If sourceHierarchy IsNot Nothing Then
                                Dim axisIndex As PivotAxisIndex = PivotAxisIndex.Undefined
                                axisIndex = Me.Layout.GetAxisIndex(sourceHierarchy)
                                If axisIndex = PivotAxisIndex.None Then
                                    Me.Layout.Slicer.Remove(sourceHierarchy)
                                    Me.Layout.Slicer.Refresh(True)
                                End If
                            End If

                            ' When the drop target was a specific member, that member goes onto
                            ' the slicer. The hierarchy being replaced then still filters the
                            ' result by that member after it leaves the axis.
                            If dragObj.Destination.GetType() Is GetType(AdomdClient.Member) Then
                                Dim adomdMember As AdomdClient.Member = CType(dragObj.Destination, AdomdClient.Member)
                                ' Builds a PivotMember from the ADOMD member's caption, unique
                                ' name and parent level, tagged with the column axis so the slicer
                                ' entry matches the other pivot members.
                                Dim pivotMember As New PivotMember(adomdMember.Caption, adomdMember.UniqueName, PivotAxisIndex.Column, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                                Me.Layout.Slicer.Items.Add(New ParserObject(pivotMember))
                                Me.Layout.Slicer.Refresh(True)
                            ElseIf dragObj.Destination.GetType() Is GetType(PivotMember) Then
                                Me.Layout.Slicer.Items.Add(New ParserObject(CType(dragObj.Destination, PivotMember)))
                                Me.Layout.Slicer.Refresh(True)
                            End If

                            ' An empty selectedMembers means the drag was not a whole hierarchy,
                            ' so the single source object replaces the destination hierarchy.
                            ' Otherwise the whole selection replaces it.
                            If selectedMembers.Count <= 0 Then
                                Me.Layout.Columns.Replace(destinationHierarchy, sourceObject)
                            Else
                                Me.Layout.Columns.Replace(destinationHierarchy, selectedMembers)
                            End If
                            ' Applying the column axis rebuilds the query held by
                            ' mvarParserBuilder, so Query must be read only after this call.
                            Me.Layout.Columns.Apply(PivotAxisIndex.Column, False)
                            query = mvarParserBuilder.Query
                        End If

                    Case PivotAxisIndex.Row
                        ' The row branch needs a second axis in the definition (Count > 1) as well
                        ' as the first. With only a column axis, nothing changes and no query
                        ' runs.
                        If Me.Definition.Axes IsNot Nothing AndAlso Me.Definition.Axes.Count > 1 Then
                            Dim selectedMembers As New ParserObjects
                            ' Same selected-member rule as the column branch: a hierarchy drag
                            ' with nothing selected ends the method.
                            If dragObj.DataObject IsNot Nothing AndAlso dragObj.DataObject.GetType() Is GetType(Hierarchy) Then
                                selectedMembers = Me.GetSelectedMembers(sourceHierarchy)
                                If selectedMembers.Count <= 0 Then Exit Sub
                            End If

                            ' Same type-to-ParserObject mapping as in the other branches.
                            Dim sourceObject As ParserObject = Nothing
                            If dragObj.Source.GetType() Is GetType(Level) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, Level))
                            ElseIf dragObj.Source.GetType() Is GetType(Member) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, Member))
                            ElseIf dragObj.Source.GetType() Is GetType(Measure) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, Measure))
                            ElseIf dragObj.Source.GetType() Is GetType(CalculatedMember) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, CalculatedMember))
                            ElseIf dragObj.Source.GetType() Is GetType(CalculatedSet) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, CalculatedSet))
                            ElseIf dragObj.Source.GetType() Is GetType(NamedSet) Then
                                sourceObject = New ParserObject(CType(dragObj.Source, NamedSet))
                            End If
                            If sourceObject Is Nothing Then Exit Sub

                            ' The dragged hierarchy is taken off the slicer when the layout
                            ' reports it on no axis.
                            If sourceHierarchy IsNot Nothing Then
                                Dim axisIndex As PivotAxisIndex = PivotAxisIndex.Undefined
                                axisIndex = Me.Layout.GetAxisIndex(sourceHierarchy)
                                If axisIndex = PivotAxisIndex.None Then
                                    Me.Layout.Slicer.Remove(sourceHierarchy)
                                    Me.Layout.Slicer.Refresh(True)
                                End If
                            End If

                            ' A member drop target is kept as a slicer item, tagged with the row
                            ' axis.
                            If dragObj.Destination.GetType() Is GetType(AdomdClient.Member) Then
                                Dim adomdMember As AdomdClient.Member = CType(dragObj.Destination, AdomdClient.Member)
                                Dim pivotMember As New PivotMember(adomdMember.Caption, adomdMember.UniqueName, PivotAxisIndex.Row, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                                Me.Layout.Slicer.Items.Add(New ParserObject(pivotMember))
                                Me.Layout.Slicer.Refresh(True)
                            ElseIf dragObj.Destination.GetType() Is GetType(PivotMember) Then
                                Me.Layout.Slicer.Items.Add(New ParserObject(CType(dragObj.Destination, PivotMember)))
                                Me.Layout.Slicer.Refresh(True)
                            End If

                            ' The destination hierarchy on the rows is replaced by the single
                            ' object, or by the selected members when there are any.
                            If selectedMembers.Count <= 0 Then
                                Me.Layout.Rows.Replace(destinationHierarchy, sourceObject)
                            Else
                                Me.Layout.Rows.Replace(destinationHierarchy, selectedMembers)
                            End If
                            ' The row axis is applied before its query is read, in the same way as
                            ' for columns.
                            Me.Layout.Rows.Apply(PivotAxisIndex.Row, False)
                            query = mvarParserBuilder.Query
                        End If
                End Select

            ' AddAfter places the dragged object after the target. The Insert and InsertAt calls
            ' below pass False here and True for AddBefore. Unlike Replace, no axis-count check is
            ' made.
            Case PivotDragObject.OperationEnum.AddAfter
                Select Case dragObj.PivotAxis
                    Case PivotAxisIndex.Row
                        Dim selectedMembers As New ParserObjects
                        ' A hierarchy drag uses its selected members, and an empty selection
                        ' cancels.
                        If dragObj.DataObject IsNot Nothing AndAlso dragObj.DataObject.GetType() Is GetType(Hierarchy) Then
                            selectedMembers = Me.GetSelectedMembers(sourceHierarchy)
                            If selectedMembers.Count <= 0 Then Exit Sub
                        End If

                        ' Same source-type mapping. A PivotFilter source ends the method here.
                        Dim sourceObject As ParserObject = Nothing
                        If dragObj.Source.GetType() Is GetType(Level) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Level))
                        ElseIf dragObj.Source.GetType() Is GetType(Member) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Member))
                        ElseIf dragObj.Source.GetType() Is GetType(Measure) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Measure))
                        ElseIf dragObj.Source.GetType() Is GetType(CalculatedMember) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, CalculatedMember))
                        ElseIf dragObj.Source.GetType() Is GetType(CalculatedSet) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, CalculatedSet))
                        ElseIf dragObj.Source.GetType() Is GetType(NamedSet) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, NamedSet))
                        End If
                        If sourceObject Is Nothing Then Exit Sub

                        ' The source hierarchy is taken off the slicer when the layout reports it
                        ' on no axis, before it is inserted into the rows.
                        If sourceHierarchy IsNot Nothing Then
                            Dim axisIndex As PivotAxisIndex = PivotAxisIndex.Undefined
                            axisIndex = Me.Layout.GetAxisIndex(sourceHierarchy)
                            If axisIndex = PivotAxisIndex.None Then
                                Me.Layout.Slicer.Remove(sourceHierarchy)
                                Me.Layout.Slicer.Refresh(True)
                            End If
                        End If

                        ' A hierarchy target inserts relative to the whole hierarchy on the axis.
                        ' A member target, in the branches after this one, inserts relative to
                        ' that member inside its hierarchy.
                        If dragObj.Destination.GetType() Is GetType(Hierarchy) Then
                            If selectedMembers.Count <= 0 Then
                                Me.Layout.Rows.Insert(destinationHierarchy, sourceObject, False)
                            Else
                                Me.Layout.Rows.Insert(destinationHierarchy, selectedMembers, False)
                            End If
                            Me.Layout.Rows.Apply(PivotAxisIndex.Row, False)
                            query = mvarParserBuilder.Query
                        ElseIf dragObj.Destination.GetType() Is GetType(AdomdClient.Member) Then
                            Dim adomdMember As AdomdClient.Member = CType(dragObj.Destination, AdomdClient.Member)
                            ' The ADOMD member is wrapped as a row PivotMember so that InsertAt
                            ' can find the anchor position among the row items.
                            Dim pivotMember As New PivotMember(adomdMember.Caption, adomdMember.UniqueName, PivotAxisIndex.Row, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                            If selectedMembers.Count <= 0 Then
                                ' InsertAt takes the destination hierarchy, the anchor member, the
                                ' objects to place, and False for placing them after the anchor.
                                Me.Layout.Rows.InsertAt(destinationHierarchy, New ParserObject(pivotMember), sourceObject, False)
                            Else
                                Me.Layout.Rows.InsertAt(destinationHierarchy, New ParserObject(pivotMember), selectedMembers, False)
                            End If
                            Me.Layout.Rows.Apply(PivotAxisIndex.Row, False)
                            query = mvarParserBuilder.Query
                        ElseIf dragObj.Destination.GetType() Is GetType(PivotMember) Then
                            ' A PivotMember target is already in model form and serves directly as
                            ' the anchor.
                            Dim pivotMember As PivotMember = CType(dragObj.Destination, PivotMember)
                            If selectedMembers.Count <= 0 Then
                                Me.Layout.Rows.InsertAt(destinationHierarchy, New ParserObject(pivotMember), sourceObject, False)
                            Else
                                Me.Layout.Rows.InsertAt(destinationHierarchy, New ParserObject(pivotMember), selectedMembers, False)
                            End If
                            Me.Layout.Rows.Apply(PivotAxisIndex.Row, False)
                            query = mvarParserBuilder.Query
                        End If

                    ' The column version of AddAfter, with the same steps applied to
                    ' Layout.Columns.
                    Case PivotAxisIndex.Column
                        Dim selectedMembers As New ParserObjects
                        ' A hierarchy drag with an empty selection cancels before any slicer or
                        ' axis change.
                        If dragObj.DataObject IsNot Nothing AndAlso dragObj.DataObject.GetType() Is GetType(Hierarchy) Then
                            selectedMembers = Me.GetSelectedMembers(sourceHierarchy)
                            If selectedMembers.Count <= 0 Then Exit Sub
                        End If

                        ' Same source-type mapping as the other branches.
                        Dim sourceObject As ParserObject = Nothing
                        If dragObj.Source.GetType() Is GetType(Level) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Level))
                        ElseIf dragObj.Source.GetType() Is GetType(Member) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Member))
                        ElseIf dragObj.Source.GetType() Is GetType(Measure) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Measure))
                        ElseIf dragObj.Source.GetType() Is GetType(CalculatedMember) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, CalculatedMember))
                        ElseIf dragObj.Source.GetType() Is GetType(CalculatedSet) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, CalculatedSet))
                        ElseIf dragObj.Source.GetType() Is GetType(NamedSet) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, NamedSet))
                        End If
                        If sourceObject Is Nothing Then Exit Sub

                        ' The dragged hierarchy is taken off the slicer when the layout reports it
                        ' on no axis, before it is inserted into the columns.
                        If sourceHierarchy IsNot Nothing Then
                            Dim axisIndex As PivotAxisIndex = PivotAxisIndex.Undefined
                            axisIndex = Me.Layout.GetAxisIndex(sourceHierarchy)
                            If axisIndex = PivotAxisIndex.None Then
                                Me.Layout.Slicer.Remove(sourceHierarchy)
                                Me.Layout.Slicer.Refresh(True)
                            End If
                        End If

                        ' Insert with False places the source after the whole destination
                        ' hierarchy on the columns.
                        If dragObj.Destination.GetType() Is GetType(Hierarchy) Then
                            If selectedMembers.Count <= 0 Then
                                Me.Layout.Columns.Insert(destinationHierarchy, sourceObject, False)
                            Else
                                Me.Layout.Columns.Insert(destinationHierarchy, selectedMembers, False)
                            End If
                            Me.Layout.Columns.Apply(PivotAxisIndex.Column, False)
                            query = mvarParserBuilder.Query
                        ElseIf dragObj.Destination.GetType() Is GetType(AdomdClient.Member) Then
                            Dim adomdMember As AdomdClient.Member = CType(dragObj.Destination, AdomdClient.Member)
                            ' Tagged with the column axis to match the axis being edited.
                            Dim pivotMember As New PivotMember(adomdMember.Caption, adomdMember.UniqueName, PivotAxisIndex.Column, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                            If selectedMembers.Count <= 0 Then
                                ' InsertAt anchored at the dropped member, with False for placing
                                ' after it.
                                Me.Layout.Columns.InsertAt(destinationHierarchy, New ParserObject(pivotMember), sourceObject, False)
                            Else
                                Me.Layout.Columns.InsertAt(destinationHierarchy, New ParserObject(pivotMember), selectedMembers, False)
                            End If
                            Me.Layout.Columns.Apply(PivotAxisIndex.Column, False)
                            query = mvarParserBuilder.Query
                        ElseIf dragObj.Destination.GetType() Is GetType(PivotMember) Then
                            ' A PivotMember target anchors the insert directly.
                            Dim pivotMember As PivotMember = CType(dragObj.Destination, PivotMember)
                            If selectedMembers.Count <= 0 Then
                                Me.Layout.Columns.InsertAt(destinationHierarchy, New ParserObject(pivotMember), sourceObject, False)
                            Else
                                Me.Layout.Columns.InsertAt(destinationHierarchy, New ParserObject(pivotMember), selectedMembers, False)
                            End If
                            ' The columns are applied before the query is read.
                            Me.Layout.Columns.Apply(PivotAxisIndex.Column, False)
                            query = mvarParserBuilder.Query
                        End If
                End Select

            ' AddBefore mirrors AddAfter but passes True, so the dragged object goes before the
            ' target.
            Case PivotDragObject.OperationEnum.AddBefore
                Select Case dragObj.PivotAxis
                    Case PivotAxisIndex.Column
                        Dim selectedMembers As New ParserObjects
                        ' Same selection rule: a hierarchy drag with nothing selected ends the
                        ' method.
                        If dragObj.DataObject IsNot Nothing AndAlso dragObj.DataObject.GetType() Is GetType(Hierarchy) Then
                            selectedMembers = Me.GetSelectedMembers(sourceHierarchy)
                            If selectedMembers.Count <= 0 Then Exit Sub
                        End If

                        ' Same source-type mapping; unlisted types end the method.
                        Dim sourceObject As ParserObject = Nothing
                        If dragObj.Source.GetType() Is GetType(Level) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Level))
                        ElseIf dragObj.Source.GetType() Is GetType(Member) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Member))
                        ElseIf dragObj.Source.GetType() Is GetType(Measure) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Measure))
                        ElseIf dragObj.Source.GetType() Is GetType(CalculatedMember) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, CalculatedMember))
                        ElseIf dragObj.Source.GetType() Is GetType(CalculatedSet) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, CalculatedSet))
                        ElseIf dragObj.Source.GetType() Is GetType(NamedSet) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, NamedSet))
                        End If
                        If sourceObject Is Nothing Then Exit Sub

                        ' The dragged hierarchy is taken off the slicer when the layout reports it
                        ' on no axis.
                        If sourceHierarchy IsNot Nothing Then
                            Dim axisIndex As PivotAxisIndex = PivotAxisIndex.Undefined
                            axisIndex = Me.Layout.GetAxisIndex(sourceHierarchy)
                            If axisIndex = PivotAxisIndex.None Then
                                Me.Layout.Slicer.Remove(sourceHierarchy)
                                Me.Layout.Slicer.Refresh(True)
                            End If
                        End If

                        If dragObj.Destination.GetType() Is GetType(Hierarchy) Then
                            If selectedMembers.Count <= 0 Then
                                ' True places the source before the destination hierarchy on the
                                ' columns.
                                Me.Layout.Columns.Insert(destinationHierarchy, sourceObject, True)
                            Else
                                Me.Layout.Columns.Insert(destinationHierarchy, selectedMembers, True)
                            End If
                            Me.Layout.Columns.Apply(PivotAxisIndex.Column, False)
                            query = mvarParserBuilder.Query
                        ElseIf dragObj.Destination.GetType() Is GetType(AdomdClient.Member) Then
                            Dim adomdMember As AdomdClient.Member = CType(dragObj.Destination, AdomdClient.Member)
                            ' The ADOMD member is converted to a column PivotMember to serve as
                            ' the insertion anchor.
                            Dim pivotMember As New PivotMember(adomdMember.Caption, adomdMember.UniqueName, PivotAxisIndex.Column, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                            If selectedMembers.Count <= 0 Then
                                ' InsertAt with True places the source just before the anchor
                                ' member.
                                Me.Layout.Columns.InsertAt(destinationHierarchy, New ParserObject(pivotMember), sourceObject, True)
                            Else
                                Me.Layout.Columns.InsertAt(destinationHierarchy, New ParserObject(pivotMember), selectedMembers, True)
                            End If
                            Me.Layout.Columns.Apply(PivotAxisIndex.Column, False)
                            query = mvarParserBuilder.Query
                        ElseIf dragObj.Destination.GetType() Is GetType(PivotMember) Then
                            ' A PivotMember target anchors the insert as it is.
                            Dim pivotMember As PivotMember = CType(dragObj.Destination, PivotMember)
                            If selectedMembers.Count <= 0 Then
                                Me.Layout.Columns.InsertAt(destinationHierarchy, New ParserObject(pivotMember), sourceObject, True)
                            Else
                                Me.Layout.Columns.InsertAt(destinationHierarchy, New ParserObject(pivotMember), selectedMembers, True)
                            End If
                            ' The columns are applied before the query is read.
                            Me.Layout.Columns.Apply(PivotAxisIndex.Column, False)
                            query = mvarParserBuilder.Query
                        End If

                    ' The row version of AddBefore.
                    Case PivotAxisIndex.Row
                        Dim selectedMembers As New ParserObjects
                        ' A hierarchy drag with an empty selection cancels.
                        If dragObj.DataObject IsNot Nothing AndAlso dragObj.DataObject.GetType() Is GetType(Hierarchy) Then
                            selectedMembers = Me.GetSelectedMembers(sourceHierarchy)
                            If selectedMembers.Count <= 0 Then Exit Sub
                        End If

                        ' Same source-type mapping as the other branches.
                        Dim sourceObject As ParserObject = Nothing
                        If dragObj.Source.GetType() Is GetType(Level) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Level))
                        ElseIf dragObj.Source.GetType() Is GetType(Member) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Member))
                        ElseIf dragObj.Source.GetType() Is GetType(Measure) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, Measure))
                        ElseIf dragObj.Source.GetType() Is GetType(CalculatedMember) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, CalculatedMember))
                        ElseIf dragObj.Source.GetType() Is GetType(CalculatedSet) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, CalculatedSet))
                        ElseIf dragObj.Source.GetType() Is GetType(NamedSet) Then
                            sourceObject = New ParserObject(CType(dragObj.Source, NamedSet))
                        End If
                        If sourceObject Is Nothing Then Exit Sub

                        ' The source hierarchy is taken off the slicer when the layout reports it
                        ' on no axis.
                        If sourceHierarchy IsNot Nothing Then
                            Dim axisIndex As PivotAxisIndex = PivotAxisIndex.Undefined
                            axisIndex = Me.Layout.GetAxisIndex(sourceHierarchy)
                            If axisIndex = PivotAxisIndex.None Then
                                Me.Layout.Slicer.Remove(sourceHierarchy)
                                Me.Layout.Slicer.Refresh(True)
                            End If
                        End If

                        If dragObj.Destination.GetType() Is GetType(Hierarchy) Then
                            If selectedMembers.Count <= 0 Then
                                ' True places the source before the destination hierarchy on the
                                ' rows.
                                Me.Layout.Rows.Insert(destinationHierarchy, sourceObject, True)
                            Else
                                Me.Layout.Rows.Insert(destinationHierarchy, selectedMembers, True)
                            End If
                            Me.Layout.Rows.Apply(PivotAxisIndex.Row, False)
                            query = mvarParserBuilder.Query
                        ElseIf dragObj.Destination.GetType() Is GetType(AdomdClient.Member) Then
                            Dim adomdMember As AdomdClient.Member = CType(dragObj.Destination, AdomdClient.Member)
                            ' The ADOMD member is wrapped as a row PivotMember anchor.
                            Dim pivotMember As New PivotMember(adomdMember.Caption, adomdMember.UniqueName, PivotAxisIndex.Row, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                            If selectedMembers.Count <= 0 Then
                                ' InsertAt with True places the source before the anchor member in
                                ' the rows.
                                Me.Layout.Rows.InsertAt(destinationHierarchy, New ParserObject(pivotMember), sourceObject, True)
                            Else
                                Me.Layout.Rows.InsertAt(destinationHierarchy, New ParserObject(pivotMember), selectedMembers, True)
                            End If
                            Me.Layout.Rows.Apply(PivotAxisIndex.Row, False)
                            query = mvarParserBuilder.Query
                        ElseIf dragObj.Destination.GetType() Is GetType(PivotMember) Then
                            ' A PivotMember target anchors the row insert directly.
                            Dim pivotMember As PivotMember = CType(dragObj.Destination, PivotMember)
                            If selectedMembers.Count <= 0 Then
                                Me.Layout.Rows.InsertAt(destinationHierarchy, New ParserObject(pivotMember), sourceObject, True)
                            Else
                                Me.Layout.Rows.InsertAt(destinationHierarchy, New ParserObject(pivotMember), selectedMembers, True)
                            End If
                            ' The rows are applied before the query is read.
                            Me.Layout.Rows.Apply(PivotAxisIndex.Row, False)
                            query = mvarParserBuilder.Query
                        End If
                End Select
        End Select

        ' query is empty when no branch applied a change, for example when Replace lacks the
        ' required axis or the Operation or PivotAxis matched no case. Any slicer changes made
        ' earlier are kept, but no query is run.
        If Not String.IsNullOrEmpty(query) Then
            ExecuteQuery(query, False)
        End If
    End Sub

#End Region
#End Region

#End Region

End Class
