' Left out of the build: SolutionClient's registered-object handlers over an objects API that no class holds; nothing attaches them; see README.
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

' The handler for edited server objects, moved out of SolutionClient.10.vb: nothing wires it, and it
' reads a cube, measure group and named set API that the solution object classes do not have.
Partial Public Class SolutionClient

#Region " Private Services "

    ''' <summary>
    ''' Copies the edited fields of a server object into the matching object of the solution store,
    ''' saves the store, then passes the event on. The server, database and cube named by the
    ''' arguments only decide whether a branch runs; each branch finds its target through
    ''' Me.Solution instead.
    ''' </summary>
    Private Sub OnEditRegisteredObjects(ByVal MySender As Cydalio.Connectors.Olap.Server, ByVal MySolutionObjectsEnum As SolutionObjectsEnum, ByRef MyData As Object, _
    ByVal myServerName As String, ByVal myDatabaseName As String, ByVal myCubeName As String)

        'this may be all kinds of objects; take care!!!
        Dim myServers As SolutionServers = Me.SolutionObjectsClient.SolutionServers
        ' With no server list, or an empty one, the sub returns here before
        ' RegisteredObjectsEvent, so listeners hear nothing of this edit.
        If myServers Is Nothing Then Exit Sub
        If myServers.Count <= 0 Then Exit Sub

        For Each myServer As SolutionServer In myServers

            ' ToUpper on both sides makes the name match ignore case, so "sales" matches "SALES".
            ' The loop does not stop at a match, so every server whose name matches runs the
            ' branch again.
            If String.Equals(myServer.Name.ToUpper(), myServerName.ToUpper()) Then

                Dim myDatabase As SolutionDatabase = myServer.Databases(myDatabaseName)
                If myDatabase IsNot Nothing Then

                    Dim myCube As SolutionCube = myDatabase.Cubes(myCubeName)
                    If myCube IsNot Nothing Then

                        ' Select Case True runs the first case that is True. GetType() Is compares
                        ' exact runtime types, so a subclass of any listed type matches no case,
                        ' and the object reaches the event unchanged.
                        Select Case True

                            Case MyData.GetType() Is GetType(CalculatedMember)
                                Dim SolutionObject As CalculatedMember = CType(MyData, CalculatedMember)
                                ' The hierarchy is looked up across the whole solution by the
                                ' member's HierarchyUniqueName, not inside myCube.
                                Dim myHierarchy As SolutionHierarchy = Me.Solution.FindHierarchy(SolutionObject.HierarchyUniqueName)
                                If myHierarchy IsNot Nothing Then
                                    Dim myMember As SolutionMember = myHierarchy.Members(SolutionObject.UniqueName)
                                    If myMember IsNot Nothing Then
                                        myMember.Caption = SolutionObject.Caption
                                        myMember.Expression = SolutionObject.Expression
                                        myMember.Description = SolutionObject.Description
                                        ' Only the display folder's Name is copied, as the
                                        ' solution member keeps a folder name.
                                        myMember.FolderName = SolutionObject.DisplayFolder.Name
                                        ' Each branch saves the store at once, so every matching
                                        ' edit is written as soon as it is copied.
                                        Call Me.SolutionObjectsClient.SaveDocument()
                                    End If
                                End If

                            Case MyData.GetType() Is GetType(CalculatedSet)
                                Dim SolutionObject As CalculatedSet = CType(MyData, CalculatedSet)
                                ' Calculated sets reach their hierarchy the same way calculated
                                ' members do, by HierarchyUniqueName.
                                Dim myHierarchy As SolutionHierarchy = Me.Solution.FindHierarchy(SolutionObject.HierarchyUniqueName)
                                If myHierarchy IsNot Nothing Then
                                    Dim mySet As SolutionSet = myHierarchy.Sets(SolutionObject.UniqueName)
                                    If mySet IsNot Nothing Then
                                        ' Only the Expression is copied for a calculated set; its
                                        ' other fields in the store stay as they were.
                                        mySet.Expression = SolutionObject.Expression
                                        Call Me.SolutionObjectsClient.SaveDocument()
                                    End If
                                End If

                            Case MyData.GetType() Is GetType(MeasureGroup)
                                Dim SolutionObject As MeasureGroup = CType(MyData, MeasureGroup)
                                ' A measure group finds its solution cube by the name of its
                                ' ParentCube object.
                                Dim myParentCube As SolutionCube = Me.Solution.FindCube(SolutionObject.ParentCube.Name)
                                If myParentCube IsNot Nothing Then
                                    Dim myMeasureGroup As SolutionMeasureGroup = myParentCube.MeasureGroups(SolutionObject.UniqueName)
                                    If myMeasureGroup IsNot Nothing Then
                                        Call Me.SolutionObjectsClient.SaveDocument()
                                    End If
                                End If

                            Case MyData.GetType() Is GetType(Measure)
                                Dim SolutionObject As Measure = CType(MyData, Measure)
                                ' A measure reaches its cube through two parents,
                                ' ParentMeasureGroup and then that group's ParentCube. Its group
                                ' is then looked up in that cube by the group's UniqueName.
                                Dim myParentCube As SolutionCube = Me.Solution.FindCube(SolutionObject.ParentMeasureGroup.ParentCube.Name)
                                If myParentCube IsNot Nothing Then
                                    Dim myMeasureGroup As SolutionMeasureGroup = myParentCube.MeasureGroups(SolutionObject.ParentMeasureGroup.UniqueName)
                                    If myMeasureGroup IsNot Nothing Then
                                        Dim myMeasure As SolutionMeasure = myMeasureGroup.Measures(SolutionObject.UniqueName)
                                        If myMeasure IsNot Nothing Then
                                            myMeasure.Caption = SolutionObject.Caption
                                            myMeasure.FormatString = SolutionObject.FormatString
                                            ' Unlike a calculated member, the measure's
                                            ' DisplayFolder is assigned whole rather than by its
                                            ' Name.
                                            myMeasure.DisplayFolder = SolutionObject.DisplayFolder
                                            Call Me.SolutionObjectsClient.SaveDocument()
                                        End If
                                    End If
                                End If

                            Case MyData.GetType() Is GetType(NamedSetGroup)
                                Dim SolutionObject As NamedSetGroup = CType(MyData, NamedSetGroup)
                                ' A named set group names its cube directly through CubeName
                                ' rather than through a parent object.
                                Dim myParentCube As SolutionCube = Me.Solution.FindCube(SolutionObject.CubeName)
                                If myParentCube IsNot Nothing Then
                                    Dim myNamedSetGroup As SolutionNamedSetGroup = myParentCube.NamedSetGroups(SolutionObject.UniqueName)
                                    If myNamedSetGroup IsNot Nothing Then
                                        Call Me.SolutionObjectsClient.SaveDocument()
                                    End If
                                End If

                            Case MyData.GetType() Is GetType(NamedSet)
                                Dim SolutionObject As NamedSet = CType(MyData, NamedSet)
                                ' A named set reaches its cube through
                                ' ParentNamedSetGroup.CubeName, and its group by that group's
                                ' UniqueName.
                                Dim myParentCube As SolutionCube = Me.Solution.FindCube(SolutionObject.ParentNamedSetGroup.CubeName)
                                If myParentCube IsNot Nothing Then
                                    Dim myNamedSetGroup As SolutionNamedSetGroup = myParentCube.NamedSetGroups(SolutionObject.ParentNamedSetGroup.UniqueName)
                                    If myNamedSetGroup IsNot Nothing Then
                                        Dim myNamedSet As SolutionNamedSet = myNamedSetGroup.NamedSets(SolutionObject.UniqueName)
                                        If myNamedSet IsNot Nothing Then
                                            ' Expression and Caption are the only named set fields
                                            ' copied into the store.
                                            myNamedSet.Expression = SolutionObject.Expression
                                            myNamedSet.Caption = SolutionObject.Caption
                                            Call Me.SolutionObjectsClient.SaveDocument()
                                        End If
                                    End If
                                End If

                        End Select

                    End If
                End If
            End If
        Next

        ' Raised once after the loop whether or not any branch matched, with the same MyData
        ' object, so listeners see the object as it was passed in.
        RaiseEvent RegisteredObjectsEvent(MySender, MySolutionObjectsEnum, MyData)

    End Sub

#End Region

End Class
