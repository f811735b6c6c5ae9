' Left out of the build: SolutionClient's registered-object handlers over an objects API that no class holds; nothing attaches them; see README.
Option Strict On
Option Explicit On

Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Partial Public Class SolutionClient
    Implements IToolTip
    Implements IColorSchema

#Region " -OLAP- - Private Event Handlers -"

#Region " Register-Deregister Objects Event Handler "

    ''' <summary>
    ''' Handles the removal of an OLAP object by deleting the matching entry from the solution model
    ''' and then passing the notification on. The code matches server names without regard to case.
    ''' The named database and cube must both resolve on that server before anything is removed. The
    ''' runtime type of MyData decides which collection is searched, and the document is saved after
    ''' each removal. RegisteredObjectsEvent is raised after the loop whether or not anything was
    ''' removed, but not when the solution has no servers.
    ''' </summary>
    Private Sub OnRemoveRegisteredObjects(ByVal MySender As Server, ByVal MySolutionObjectsEnum As SolutionObjectsEnum, ByRef MyData As Object, ByVal myServerName As String, ByVal myDatabaseName As String, ByVal myCubeName As String)
        Dim MyServers As SolutionServers
        Dim MyCube As SolutionCube
        Dim MyDatabase As SolutionDatabase

        Dim MyCalculatedMember As Olap.CalculatedMember
        Dim MyHierarchy As SolutionHierarchy
        Dim MyMember As SolutionMember

        Dim MyCalculatedSet As Olap.CalculatedSet
        Dim MySetHierarchy As SolutionHierarchy
        Dim MySet As SolutionSet

        Dim MyMeasureGroup As Olap.MeasureGroup
        Dim MyMeasureGroupCube As SolutionCube
        Dim MyMeasureGroup1 As SolutionMeasureGroup

        Dim MyMeasure As Olap.Measure
        Dim MyMeasureCube As SolutionCube
        Dim MyMeasureParentGroup As SolutionMeasureGroup
        Dim MyMeasure1 As SolutionMeasure

        Dim MyNamedSetGroup As Olap.NamedSetGroup
        Dim MyNamedSetGroupCube As SolutionCube
        Dim MyNamedSetGroup1 As SolutionNamedSetGroup

        Dim MyNamedSet As Olap.NamedSet
        Dim MyNamedSetCube As SolutionCube
        Dim MyNamedSetParentGroup As SolutionNamedSetGroup
        Dim MyNamedSet1 As SolutionNamedSet

        MyServers = Me.SolutionObjectsClient.SolutionServers
        ' Both early exits leave before RaiseEvent, so listeners get no notification when the
        ' solution has no servers.
        If MyServers Is Nothing Then Exit Sub
        If MyServers.Count <= 0 Then Exit Sub

        For Each MyServer As SolutionServer In MyServers
            ' ToUpper on both sides makes the comparison case-insensitive, so "srv1" matches
            ' "SRV1". Every matching server is visited, so a second server with the same name
            ' repeats the lookups below.
            If Not MyServer.Name.ToUpper.Equals(myServerName.ToUpper) Then Continue For

            MyDatabase = MyServer.Databases.Item(myDatabaseName)
            If MyDatabase Is Nothing Then Continue For

            ' The database and cube found here only decide whether removal goes ahead. The cases
            ' below find their targets through Me.Solution, using the OLAP object's own hierarchy
            ' or parent names rather than MyCube.
            MyCube = MyDatabase.Cubes.Item(myCubeName)
            If MyCube Is Nothing Then Continue For

            ' Select Case True runs the first case whose test holds. The Is comparisons need the
            ' exact runtime type, so a type derived from one of these classes matches no case and
            ' nothing is removed.
            Select Case True
                Case MyData.GetType() Is GetType(Olap.CalculatedMember)
                    MyCalculatedMember = CType(MyData, Olap.CalculatedMember)

                    MyHierarchy = Me.Solution.GetSolutionHierarchy(MyCalculatedMember.HierarchyName)
                    If MyHierarchy IsNot Nothing Then
                        MyMember = MyHierarchy.Members.Item(MyCalculatedMember.Name)
                        If MyMember IsNot Nothing Then
                            MyHierarchy.Members.Remove(MyMember)
                            ' Saving right after each removal stores every change as it happens,
                            ' so the document is written once per removed object.
                            Me.SolutionObjectsClient.SaveDocument()
                        End If
                    End If

                Case MyData.GetType() Is GetType(Olap.CalculatedSet)
                    MyCalculatedSet = CType(MyData, Olap.CalculatedSet)

                    MySetHierarchy = Me.Solution.GetSolutionHierarchy(MyCalculatedSet.HierarchyName)
                    If MySetHierarchy IsNot Nothing Then
                        MySet = MySetHierarchy.Sets.Item(MyCalculatedSet.Name)
                        If MySet IsNot Nothing Then
                            MySetHierarchy.Sets.Remove(MySet)
                            Me.SolutionObjectsClient.SaveDocument()
                        End If
                    End If

                Case MyData.GetType() Is GetType(Olap.MeasureGroup)
                    MyMeasureGroup = CType(MyData, Olap.MeasureGroup)

                    ' A measure group's parent is its cube, so Parent.Name gives the cube name.
                    MyMeasureGroupCube = Me.Solution.GetSolutionCube(MyMeasureGroup.Parent.Name)
                    If MyMeasureGroupCube IsNot Nothing Then
                        MyMeasureGroup1 = MyMeasureGroupCube.MeasureGroups.Item(MyMeasureGroup.Name)
                        If MyMeasureGroup1 IsNot Nothing Then
                            MyMeasureGroupCube.MeasureGroups.Remove(MyMeasureGroup1)
                            Me.SolutionObjectsClient.SaveDocument()
                        End If
                    End If

                Case MyData.GetType() Is GetType(Olap.Measure)
                    MyMeasure = CType(MyData, Olap.Measure)

                    ' A measure sits two levels below its cube: Parent is its measure group and
                    ' Parent.Parent is the cube. The group is therefore found first, and the
                    ' measure is looked up inside it.
                    MyMeasureCube = Me.Solution.GetSolutionCube(MyMeasure.Parent.Parent.Name)
                    If MyMeasureCube IsNot Nothing Then
                        MyMeasureParentGroup = MyMeasureCube.MeasureGroups.Item(MyMeasure.Parent.Name)
                        If MyMeasureParentGroup IsNot Nothing Then
                            MyMeasure1 = MyMeasureParentGroup.Measures.Item(MyMeasure.Name)
                            If MyMeasure1 IsNot Nothing Then
                                MyMeasureParentGroup.Measures.Remove(MyMeasure1)
                                Me.SolutionObjectsClient.SaveDocument()
                            End If
                        End If
                    End If

                Case MyData.GetType() Is GetType(Olap.NamedSetGroup)
                    MyNamedSetGroup = CType(MyData, Olap.NamedSetGroup)

                    ' Named set groups carry their cube name directly in CubeName instead of
                    ' reaching it through a parent object.
                    MyNamedSetGroupCube = Me.Solution.GetSolutionCube(MyNamedSetGroup.CubeName)
                    If MyNamedSetGroupCube IsNot Nothing Then
                        MyNamedSetGroup1 = MyNamedSetGroupCube.NamedSetGroups.Item(MyNamedSetGroup.Name)
                        If MyNamedSetGroup1 IsNot Nothing Then
                            MyNamedSetGroupCube.NamedSetGroups.Remove(MyNamedSetGroup1)
                            Me.SolutionObjectsClient.SaveDocument()
                        End If
                    End If

                Case MyData.GetType() Is GetType(Olap.NamedSet)
                    MyNamedSet = CType(MyData, Olap.NamedSet)

                    ' A named set reaches its cube through its parent group's CubeName. The group
                    ' is then found by Parent.Name, and finally the set by its own Name.
                    MyNamedSetCube = Me.Solution.GetSolutionCube(MyNamedSet.Parent.CubeName)
                    If MyNamedSetCube IsNot Nothing Then
                        MyNamedSetParentGroup = MyNamedSetCube.NamedSetGroups.Item(MyNamedSet.Parent.Name)
                        If MyNamedSetParentGroup IsNot Nothing Then
                            MyNamedSet1 = MyNamedSetParentGroup.NamedSets.Item(MyNamedSet.Name)
                            If MyNamedSet1 IsNot Nothing Then
                                MyNamedSetParentGroup.NamedSets.Remove(MyNamedSet1)
                                Me.SolutionObjectsClient.SaveDocument()
                            End If
                        End If
                    End If
            End Select
        Next

        ' The original sender, object kind and data are forwarded unchanged once every matching
        ' server has been processed.
        RaiseEvent RegisteredObjectsEvent(MySender, MySolutionObjectsEnum, MyData)

    End Sub

#End Region

#End Region

End Class
