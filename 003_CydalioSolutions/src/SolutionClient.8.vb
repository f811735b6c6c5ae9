' Left out of the build: SolutionClient's registered-object handlers over an objects API that no class holds; nothing attaches them; see README.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Xslt
Imports System.Net.Mail

Partial Public Class SolutionClient
    Implements IToolTip, IColorSchema

    ''' <summary>
    ''' Copies an object registered on the server into the local solution model. The exact runtime
    ''' type of MyData picks one of six branches. Each branch finds the solution parent (hierarchy,
    ''' cube or group), builds the matching Solution object under the same ID, copies some fields,
    ''' adds it and saves the document. RegisteredObjectsEvent is then raised with the original
    ''' arguments whether or not anything was added; only a missing cube at the start skips it.
    ''' </summary>
    Private Sub OnAddRegisteredObjects(ByVal MySender As Server, ByVal MySolutionObjectsEnum As SolutionObjectsEnum, ByRef MyData As Object, ByVal myServerName As String, ByVal myDatabaseName As String, ByVal myCubeName As String)
        Dim SolCube As SolutionCube = Nothing
        Dim CalcMember As Cydalio.Connectors.Olap.CalculatedMember = Nothing
        Dim SolHierarchy As SolutionHierarchy = Nothing
        Dim SolMember As SolutionMember = Nothing
        Dim CalcSet As Cydalio.Connectors.Olap.CalculatedSet = Nothing
        Dim SetHierarchy As SolutionHierarchy = Nothing
        Dim SolSet As SolutionSet = Nothing
        Dim OlapMeasureGroup As Cydalio.Connectors.Olap.MeasureGroup = Nothing
        Dim MeasureGroupCube As SolutionCube = Nothing
        Dim SolMeasureGroup As SolutionMeasureGroup = Nothing
        Dim OlapMeasure As Cydalio.Connectors.Olap.Measure = Nothing
        Dim MeasureCube As SolutionCube = Nothing
        Dim MeasureParentGroup As SolutionMeasureGroup = Nothing
        Dim SolMeasure As SolutionMeasure = Nothing
        Dim OlapNamedSetGroup As Cydalio.Connectors.Olap.NamedSetGroup = Nothing
        Dim NamedSetGroupCube As SolutionCube = Nothing
        Dim SolNamedSetGroup As SolutionNamedSetGroup = Nothing
        Dim OlapNamedSet As Cydalio.Connectors.Olap.NamedSet = Nothing
        Dim NamedSetCube As SolutionCube = Nothing
        Dim NamedSetParentGroup As SolutionNamedSetGroup = Nothing
        Dim SolNamedSet As SolutionNamedSet = Nothing

        ' This cube, found by server, database and cube name, serves only as a gate. The
        ' measure-group and named-set branches look their cube up again by the unique name carried
        ' on the OLAP object.
        SolCube = CType(Me.Solution.Cubes(myServerName, myDatabaseName, myCubeName), SolutionCube)
        ' Returning here skips both the model update and RegisteredObjectsEvent.
        If SolCube Is Nothing Then Return

        '------------------

        If MyData.GetType Is GetType(CalculatedMember) Then
            ' The type tests compare Type objects exactly, so an instance of a subclass matches no
            ' branch and only the event is raised.
            CalcMember = CType(MyData, Cydalio.Connectors.Olap.CalculatedMember)
            ' Members attach to the hierarchy whose ID is the calculated member's ParentID; if
            ' that lookup yields Nothing, nothing is added or saved.
            SolHierarchy = CType(Me.Solution.Hierarchies(CalcMember.ParentID), SolutionHierarchy)
            If SolHierarchy IsNot Nothing Then
                SolMember = New SolutionMember(SolHierarchy, CalcMember.ID)
                SolMember.Name = CalcMember.Name
                SolMember.Caption = CalcMember.Caption
                SolMember.Expression = CalcMember.Expression
                ' A top-level member has no ParentMember, so ParentUniqueName is left unset.
                If CalcMember.ParentMember IsNot Nothing Then
                    SolMember.ParentUniqueName = CalcMember.ParentMember.UniqueName
                End If
                SolHierarchy.Members.Add(SolMember)
                ' Each handled object gets its own save, so the stored document follows every
                ' single addition.
                Me.SolutionObjectsClient.SaveDocument()
            End If

            '------------------

        ElseIf MyData.GetType Is GetType(CalculatedSet) Then
            CalcSet = CType(MyData, Cydalio.Connectors.Olap.CalculatedSet)
            SetHierarchy = CType(Me.Solution.Hierarchies(CalcSet.ParentID), SolutionHierarchy)
            If SetHierarchy IsNot Nothing Then
                ' Sets take only their expression here; no name or caption is copied.
                SolSet = New SolutionSet(SetHierarchy, CalcSet.ID)
                SolSet.Expression = CalcSet.Expression
                SetHierarchy.Sets.Add(SolSet)
                Me.SolutionObjectsClient.SaveDocument()
            End If

            '------------------

        ElseIf MyData.GetType Is GetType(MeasureGroup) Then
            OlapMeasureGroup = CType(MyData, Cydalio.Connectors.Olap.MeasureGroup)
            ' The new group is keyed in the solution by the same ID it has on the server, which
            ' the Measure branch relies on to find a measure's parent.
            MeasureGroupCube = CType(Me.Solution.Cubes(OlapMeasureGroup.Cube.UniqueName), SolutionCube)
            If MeasureGroupCube IsNot Nothing Then
                ' Only the ID is carried over; the group gets no name or caption here.
                SolMeasureGroup = New SolutionMeasureGroup(MeasureGroupCube, OlapMeasureGroup.ID)
                MeasureGroupCube.MeasureGroups.Add(SolMeasureGroup)
                Me.SolutionObjectsClient.SaveDocument()
            End If

            '------------------

        ElseIf MyData.GetType Is GetType(Measure) Then
            OlapMeasure = CType(MyData, Cydalio.Connectors.Olap.Measure)
            MeasureCube = CType(Me.Solution.Cubes(OlapMeasure.MeasureGroup.Cube.UniqueName), SolutionCube)
            If MeasureCube IsNot Nothing Then
                ' The parent group must already be in the solution cube under the measure group's
                ' ID. For example, a measure that arrives before its group is dropped without a
                ' save, though the event still fires.
                MeasureParentGroup = CType(MeasureCube.MeasureGroups(OlapMeasure.MeasureGroup.ID), SolutionMeasureGroup)
                If MeasureParentGroup IsNot Nothing Then
                    SolMeasure = New SolutionMeasure(MeasureParentGroup, OlapMeasure.ID)
                    SolMeasure.Name = OlapMeasure.Name
                    SolMeasure.Caption = OlapMeasure.Caption
                    SolMeasure.FormatString = OlapMeasure.FormatString
                    MeasureParentGroup.Measures.Add(SolMeasure)
                    Me.SolutionObjectsClient.SaveDocument()
                End If
            End If

            '------------------

        ElseIf MyData.GetType Is GetType(NamedSetGroup) Then
            OlapNamedSetGroup = CType(MyData, Cydalio.Connectors.Olap.NamedSetGroup)
            NamedSetGroupCube = CType(Me.Solution.Cubes(OlapNamedSetGroup.CubeUniqueName), SolutionCube)
            If NamedSetGroupCube IsNot Nothing Then
                ' As with measure groups, the shared ID is what later named sets use to find this
                ' group.
                SolNamedSetGroup = New SolutionNamedSetGroup(NamedSetGroupCube, OlapNamedSetGroup.ID)
                NamedSetGroupCube.NamedSetGroups.Add(SolNamedSetGroup)
                Me.SolutionObjectsClient.SaveDocument()
            End If

            '------------------

        ElseIf MyData.GetType Is GetType(NamedSet) Then
            OlapNamedSet = CType(MyData, Cydalio.Connectors.Olap.NamedSet)
            NamedSetCube = CType(Me.Solution.Cubes(OlapNamedSet.NamedSetGroup.CubeUniqueName), SolutionCube)
            If NamedSetCube IsNot Nothing Then
                ' A named set whose group has not been added yet is skipped, just like a measure
                ' whose group is missing.
                NamedSetParentGroup = CType(NamedSetCube.NamedSetGroups(OlapNamedSet.NamedSetGroup.ID), SolutionNamedSetGroup)
                If NamedSetParentGroup IsNot Nothing Then
                    ' Caption and expression are copied from the server object; the name is not.
                    SolNamedSet = New SolutionNamedSet(NamedSetParentGroup, OlapNamedSet.ID)
                    SolNamedSet.Caption = OlapNamedSet.Caption
                    SolNamedSet.Expression = OlapNamedSet.Expression
                    NamedSetParentGroup.NamedSets.Add(SolNamedSet)
                    Me.SolutionObjectsClient.SaveDocument()
                End If
            End If

            '------------------

        End If

        '------------------

        RaiseEvent RegisteredObjectsEvent(MySender, MySolutionObjectsEnum, MyData)

        '------------------

    End Sub

End Class
