Imports Cydalio.Connectors.Olap

''' <summary>
''' The user's own named sets kept in the local object store (SolutionObjects.Cydalio, SolutionObjectsClient), which a
''' cube's server asks for through the solution's OlapClient (its RegisteredObjectsEvent): a cube's user named set
''' groups are read from it with their sets, and a new group or named set is written into it and joins its cube's
''' groups; a hierarchy's calculated sets are read from it, and one added to the hierarchy is written into it. The first commit's handlers (SolutionClient.8, .9, .10.Objects, left out) rest on an objects API no class
''' holds, and nothing attached them.
''' </summary>
Partial Public Class SolutionClient

    Private Sub OnOlapClientRegisteredObjects(ByVal MySender As Server, ByVal MyKind As SolutionObjectsEnum, ByRef MyData As Object) Handles mvarOlapClient.RegisteredObjectsEvent
        Select Case True
            Case MyKind = SolutionObjectsEnum.NamedSetGroups AndAlso TypeOf MyData Is NamedSetGroups
                Dim MyGroups As NamedSetGroups = CType(MyData, NamedSetGroups)
                Dim MySolutionCube As SolutionCube = Me.SolutionObjectsClient.SolutionCube(MyGroups.Cube)
                If MySolutionCube Is Nothing Then Exit Select
                For Each MySolutionGroup As SolutionNamedSetGroup In MySolutionCube.SolutionNamedSetGroups
                    Dim MyGroup As New NamedSetGroup(MyGroups.Cube, NamedSetGroupEnum.UserDefinedGroup)
                    MyGroup.Name = MySolutionGroup.Name
                    MyGroup.Description = MySolutionGroup.Description
                    MyGroup.UniqueName = MyGroups.Cube.UniqueName & ".[" & MyGroup.Name & "]"
                    For Each MySolutionNamedSet As SolutionNamedSet In MySolutionGroup.SolutionNamedSets
                        MyGroup.NamedSets(False).Add(MySolutionNamedSet.GetNamedSet(MyGroup))
                    Next
                    MyGroups.Add(MyGroup)
                Next
            Case MyKind = SolutionObjectsEnum.AddNamedSetGroup AndAlso TypeOf MyData Is NamedSetGroup
                Dim MyGroup As NamedSetGroup = CType(MyData, NamedSetGroup)
                Dim MySolutionCube As SolutionCube = Me.SolutionObjectsClient.SolutionCube(MyGroup.Cube)
                If MySolutionCube Is Nothing Then Exit Select
                MySolutionCube.SolutionNamedSetGroups.Add(New SolutionNamedSetGroup(MySolutionCube, MyGroup.Name) With {.Description = MyGroup.Description})
                Me.SolutionObjectsClient.SaveDocument()
            Case MyKind = SolutionObjectsEnum.Create AndAlso TypeOf MyData Is NamedSet
                Dim MyNamedSet As NamedSet = CType(MyData, NamedSet)
                Dim MySolutionCube As SolutionCube = Me.SolutionObjectsClient.SolutionCube(MyNamedSet.NamedSetGroup.Cube)
                Dim MySolutionGroup As SolutionNamedSetGroup = If(MySolutionCube Is Nothing, Nothing, MySolutionCube.SolutionNamedSetGroups(MyNamedSet.NamedSetGroup.Name))
                If MySolutionGroup Is Nothing Then Exit Select
                MySolutionGroup.SolutionNamedSets.Add(New SolutionNamedSet(MySolutionGroup, MyNamedSet.Name) With {.Expression = MyNamedSet.SetExpression, .SetDimensions = MyNamedSet.SetDimensions})
                Me.SolutionObjectsClient.SaveDocument()
                MyNamedSet.NamedSetGroup.NamedSets(False).Add(MyNamedSet)
            Case MyKind = SolutionObjectsEnum.GetCalculatedMembers AndAlso TypeOf MyData Is CalculatedSets
                Dim MySets As CalculatedSets = CType(MyData, CalculatedSets)
                Dim MySolutionHierarchy As SolutionHierarchy = Me.SolutionObjectsClient.SolutionHierarchy(MySets.Hierarchy)
                If MySolutionHierarchy Is Nothing Then Exit Select
                MySets.Clear()
                For Each MySolutionSet As SolutionSet In MySolutionHierarchy.SolutionSets
                    MySets.Add(MySolutionSet.GetCalculatedSet(MySets.Hierarchy))
                Next
            Case MyKind = SolutionObjectsEnum.AddMeasure AndAlso TypeOf MyData Is CalculatedSet
                Dim MySet As CalculatedSet = CType(MyData, CalculatedSet)
                Dim MySolutionHierarchy As SolutionHierarchy = Me.SolutionObjectsClient.SolutionHierarchy(MySet.Heirarchy)
                If MySolutionHierarchy Is Nothing Then Exit Select
                MySolutionHierarchy.SolutionSets.Add(New SolutionSet(MySolutionHierarchy, MySet.Name) With {.Expression = MySet.Expression})
                Me.SolutionObjectsClient.SaveDocument()
        End Select
        RaiseEvent RegisteredObjectsEvent(MySender, MyKind, MyData)
    End Sub

End Class
