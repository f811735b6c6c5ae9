Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win
Imports Cydalio.Olap.Ribbon
Imports Cydalio.Common.Cursors
Imports Cydalio.Common.Enums
Imports Cydalio.Olap.Data.PivotLayout
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Micorosoft.AnalysisServices.AdomdClient
Imports ADO = Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer.Adomd

Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Returns the members a selected filter stands for, or an empty list when the filter, its
    ''' hierarchy or its level is missing or the filter is not selected.
    ''' </summary>
    Private Function ExtractDimensionMembers(MyFilter As PivotFilter) As Members

        Dim MyMembers As New Members
        Dim MyMember As Member
        Dim MyIsExit As Boolean

        If MyFilter Is Nothing Then
            Return MyMembers
        End If

        If MyFilter.Hierarchy Is Nothing Then
            Return MyMembers
        End If

        If Not MyFilter.IsSelected Then
            Return MyMembers
        End If

        If MyFilter.Level Is Nothing Then
            Return MyMembers
        End If

        ' Any level object that is not a member leaves MyMember as Nothing, and only parser
        ' selections can then be returned.
        MyMember = TryCast(MyFilter.Level, Member)
        MyIsExit = False

        If MyMember IsNot Nothing Then

            Dim MyCubeMember As Member = Me.Cube.GetMember(MyMember.Id)
            ' A member the cube knows ends up returned alone. The parser's selected filters
            ' are read only when the cube lacks it or the level is not a member.
            MyIsExit = MyCubeMember IsNot Nothing

        End If

        If Not MyIsExit Then

            If Me.Pivot IsNot Nothing Then

                If Not IsNothing(Me.Pivot.Filters) Then

                    If Me.Pivot.Filters.Contains(MyFilter.Name) Then

                        If mvarParserBuilder IsNot Nothing Then

                            If mvarParserBuilder.Parser.SelectedFilters IsNot Nothing Then

                                If mvarParserBuilder.Parser.SelectedFilters.Count > 0 Then

                                    For Each MyOP As ParserObject In mvarParserBuilder.Parser.SelectedFilters

                                        ' Selected filters are matched by their parent's name
                                        ' against the hierarchy id, but the member added is
                                        ' looked up by ParentId, so one the cube lacks adds
                                        ' nothing.
                                        If MyOP.Parent.Name.Equals(MyFilter.Hierarchy.Id) Then

                                            Dim MyAddMember As Member = Me.Cube.GetMember(MyOP.ParentId)

                                            If MyAddMember IsNot Nothing Then
                                                MyMembers.Add(MyAddMember)
                                            End If

                                        End If

                                    Next

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        If MyMember Is Nothing Then
            Return MyMembers
        End If

        ' Parser selections win over the filter's own member, which is returned only when they
        ' yielded nothing, even if the cube did not know it.
        If MyMembers.Count <> 0 Then
            Return MyMembers
        End If

        MyMembers.Add(MyMember)

        Return MyMembers
    End Function

    ''' <summary>
    ''' Reads the hierarchy's members from the current cellset, one per position. A member
    ''' nested with another hierarchy therefore repeats: 2 years by 3 products gives 6 positions
    ''' and each year 3 times. Returns empty when the hierarchy is on neither axis or is not
    ''' listed on the pivot axis.
    ''' </summary>
    Private Function ExtractDimensionMembers(MyHeirarchy As Hierarchy) As Members

        Dim MyMembers As New Members
        Dim MyLevel As Level

        If MyHeirarchy Is Nothing Then
            Return MyMembers
        End If

        If mvarCellSet Is Nothing Then
            Return MyMembers
        End If

        Select Case Me.GetTableAxisIndex(MyHeirarchy)

            ' Rows are axis 1 on both the cellset and the pivot; columns use axis 0 for both.
            Case PivotAxisIndex.Row

                'Ensure you will access cellset
                If mvarCellSet.Axes.Count <= 1 Then Return MyMembers
                If mvarCellSet.Axes(1) Is Nothing Then Return MyMembers
                If Me.Pivot.Axes.Count <= 1 Then Return MyMembers
                If Me.Pivot.Axes(1).Hierarchies.Count <= 0 Then Return MyMembers

                'Locate the hierarchy in row axis
                For MyCounter As Integer = 0 To Me.Pivot.Axes(1).Hierarchies.Count - 1

                    ' The hierarchy's index on the pivot axis is reused as the index into each
                    ' position's tuple. This relies on the cellset listing its hierarchies in
                    ' the same order as the pivot axis.
                    If Me.Pivot.Axes(1).Hierarchies(MyCounter).UniqueName.Equals(MyHeirarchy.Id) Then

                        For Each MyPosition As ADO.Position In mvarCellSet.Axes(1).Positions

                            Dim MyMember As ADO.Member = MyPosition.Members(MyCounter)

                            If MyMember IsNot Nothing Then

                                MyLevel = Me.Cube.GetLevel(MyMember.LevelName)

                                Dim MyFirstMember As New Member(MyLevel)

                                MyFirstMember.Id = MyMember.UniqueName
                                MyFirstMember.Name = MyMember.Name
                                MyFirstMember.Caption = MyMember.Caption
                                MyFirstMember.Properties.Add("ChildCount", GetType(Long), MyMember.ChildCount)
                                MyMembers.Add(MyFirstMember)

                            End If

                        Next

                        ' Only the first hierarchy on the axis with a matching unique name is
                        ' read.
                        Return MyMembers

                    End If

                Next

            Case PivotAxisIndex.Column

                'Ensure you will access cellset
                If mvarCellSet.Axes.Count <= 0 Then Return MyMembers
                If mvarCellSet.Axes(0) Is Nothing Then Return MyMembers
                If Me.Pivot.Axes.Count <= 0 Then Return MyMembers
                If Me.Pivot.Axes(0).Hierarchies.Count <= 0 Then Return MyMembers

                'Locate the hierarchy in column axis
                For MyCounter As Integer = 0 To Me.Pivot.Axes(0).Hierarchies.Count - 1

                    If Me.Pivot.Axes(0).Hierarchies(MyCounter).UniqueName.Equals(MyHeirarchy.Id) Then

                        For Each MyPosition As ADO.Position In mvarCellSet.Axes(0).Positions

                            Dim MyMember As ADO.Member = MyPosition.Members(MyCounter)

                            If MyMember IsNot Nothing Then

                                MyLevel = Me.Cube.GetLevel(MyMember.LevelName)

                                Dim MyFirstMember As New Member(MyLevel)

                                MyFirstMember.Id = MyMember.UniqueName
                                MyFirstMember.Name = MyMember.Name
                                MyFirstMember.Caption = MyMember.Caption
                                MyFirstMember.Properties.Add("ChildCount", GetType(Long), MyMember.ChildCount)
                                MyMembers.Add(MyFirstMember)

                            End If

                        Next

                        Return MyMembers

                    End If

                Next

        End Select

        Return MyMembers
    End Function

    ''' <summary>
    ''' Unlike ExtractDimensionMembers, this tests every member of every tuple by its parent
    ''' hierarchy name, so tuple order does not matter. It returns the ADOMD members as they
    ''' are, duplicates included.
    ''' </summary>
    Private Function GetDimensionMembers(MyHeirarchy As Hierarchy) As AdomdMembers

        Dim MyMembers As New AdomdMembers
        Dim MyCube As Cube

        If MyHeirarchy Is Nothing Then
            Return MyMembers
        End If

        If mvarCellSet Is Nothing Then
            Return MyMembers
        End If

        Select Case Me.GetTableAxisIndex(MyHeirarchy)

            Case PivotAxisIndex.Column

                If mvarCellSet.Axes.Count <= 0 Then Return MyMembers
                If mvarCellSet.Axes(0) Is Nothing Then Return MyMembers

                For Each MyPosition As ADO.Position In mvarCellSet.Axes(0).Positions

                    For Each MyMember As ADO.Member In MyPosition.Members

                        MyCube = Me.Cube

                        If AdomdHelper.GetParentHeirarchyUniqueName(MyCube, MyMember).Equals(MyHeirarchy.Id) Then
                            MyMembers.Add(MyMember)
                        End If

                    Next

                Next

            Case PivotAxisIndex.Row

                If mvarCellSet.Axes.Count <= 1 Then Return MyMembers
                If mvarCellSet.Axes(1) Is Nothing Then Return MyMembers

                For Each MyPosition As ADO.Position In mvarCellSet.Axes(1).Positions

                    For Each MyMember As ADO.Member In MyPosition.Members

                        MyCube = Me.Cube

                        If AdomdHelper.GetParentHeirarchyUniqueName(MyCube, MyMember).Equals(MyHeirarchy.Id) Then
                            MyMembers.Add(MyMember)
                        End If

                    Next

                Next

        End Select

        Return MyMembers
    End Function

End Class
