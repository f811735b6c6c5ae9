' Two private helpers of AdomdCube turn ADOMD.NET cell sets into Members collections.
' GetAdomdMembersbyCellSet builds an MDX query for a parent member's children, runs it through
' GetCellSet and copies each child from axis 1 together with the child level's matching
' properties. GetMembersbyMdx runs MDX supplied by the caller and copies the members on axis 0
' without their properties. Both map each member to a Level through LevelFromUniqueName and add
' ChildCount and, when it applies, IsDefault. Exceptions are swallowed, so callers get back
' whatever members were gathered before a failure, or an empty collection.
Imports System.Runtime.CompilerServices
Imports Cydalio.OlapServer
Imports Cydalio.Common
Imports DA = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
    Inherits Cube

#Region "Private Functions"

    ''' <summary>Get members for true members levels only. (Only Cellset supports Levelname function!)</summary>
    ''' <param name="MyParentMember">The parent member which you want to get child members of</param>
    ''' <Created>07.12.2010</Created>
    ''' <Changed>07.12.2010</Changed>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Function GetAdomdMembersbyCellSet(ByVal MyParentMember As Member) As Members
        Dim MyMembers As Members
        Dim MyCmd As String
        Dim MyMeasure As String
        Dim MyLevelNames As String
        Dim MyIndex As Integer
        Dim MyError As ErrorInfo.ApplicationError
        Dim MyLevel As Level
        Dim MyNewMember As Member
        Dim ActProperty As MemberProperty

        'build MDX command with a calculated measure holding the first level property of the child level
        '------------------------------------------------------------------------------------------------
        ' A member on the lowest level has no child level and so no children.
        If MyParentMember.Level.Next Is Nothing Then Return New Members
        MyCmd = String.Empty
        ' A GUID-based name keeps the calculated measure apart from the cube's own measures. The
        ' same string is reused in the SELECT clause.
        MyMeasure = "[Measures].[" & Cydalio.Common.Strings.GuidHelper.GetGUID(False, True) & "]|"
        MyCmd &= "WITH|"
        MyCmd &= "MEMBER|"
        MyCmd &= MyMeasure
        MyCmd &= "AS|"
        MyCmd &= "'|"
        ' The calculated measure returns the child level's first property for members on that
        ' child level, and an empty string for any other member.
        MyCmd &= "IIf|"
        MyCmd &= "(|"
        MyCmd = MyCmd & MyParentMember.Hierarchy.UniqueName & ".CurrentMember.Level.Name=""" & MyParentMember.Level.Next.Name & """"
        MyCmd &= ",|"
        ' LevelProperties(0) is read outside the Try block, so the next level must have at least
        ' one level property. Otherwise the error reaches the caller.
        MyCmd = MyCmd & MyParentMember.Hierarchy.UniqueName & ".CurrentMember.Properties(""" & MyParentMember.Level.Next.LevelProperties(0).Name & """)"
        MyCmd &= ",""""|"
        MyCmd &= ")|"
        MyCmd &= "|"
        MyCmd &= "'|"
        MyCmd &= "SELECT|"
        MyCmd &= "{|"
        MyCmd &= MyMeasure
        MyCmd &= "}|"
        MyCmd &= "ON AXIS(0)|"
        MyCmd &= ",|"
        MyCmd &= "{|"
        ' The parent's children go on axis 1. That is the axis the result loop reads.
        MyCmd = MyCmd & MyParentMember.UniqueName & ".CHILDREN|"
        MyCmd &= "}|"
        MyCmd &= "DIMENSION PROPERTIES|"

        'get all level property names of children below actual member
        '-------------------------------------------------------------
        MyLevelNames = ""
        If MyParentMember.Level.Next IsNot Nothing Then
            ' Each property is qualified with the child level's unique name, and ",|" goes between
            ' entries. For example, properties Key and Color on [Product].[Category] give
            ' "[Product].[Category].[Key],|[Product].[Category].[Color]". The separator is skipped
            ' on the first pass because the string is still empty.
            For MyIndex = 0 To MyParentMember.Level.Next.LevelProperties.Count - 1
                If MyLevelNames <> "" Then
                    MyLevelNames &= ",|"
                End If
                MyLevelNames = MyLevelNames & MyParentMember.Level.Next.UniqueName & ".[" & MyParentMember.Level.Next.LevelProperties(MyIndex).Name & "]"
            Next
        End If

        MyCmd = MyCmd & MyLevelNames & "|"
        MyCmd &= "ON AXIS(1)|"
        MyCmd &= "FROM|"
        MyCmd = MyCmd & "[" & Me.Name & "]"
        ' Every fragment above ends with "|". The whole string passes through OptimizeMdxCommand
        ' before it is executed.
        MyCmd = Common.Constants.CommonRoutines.OptimizeMdxCommand(MyCmd)

        MyMembers = New Members
        MyError = Nothing

        Try
            ' Only the returned cell set decides the result. MyError is not inspected afterwards.
            Dim MyCellSet As DA.CellSet = GetCellSet(MyCmd, MyError)
            If MyCellSet IsNot Nothing Then
                If MyCellSet.Axes(1) IsNot Nothing Then
                    If MyCellSet.Axes(1).Positions.Count > 0 Then
                        For Each MyPosition As DA.Position In MyCellSet.Axes(1).Positions
                            If MyPosition.Members.Count > 0 Then
                                For Each MyTypicalMember As DA.Member In MyPosition.Members
                                    ' The Level is looked up from the ADOMD member's LevelName,
                                    ' not taken from the parent. Each new Member is therefore
                                    ' attached to the level the server reports.
                                    MyLevel = LevelFromUniqueName(MyTypicalMember.LevelName)
                                    MyNewMember = New Member(MyLevel)
                                    MyNewMember.ServerMember = MyTypicalMember
                                    MyNewMember.UniqueName = MyTypicalMember.UniqueName
                                    MyNewMember.Name = MyTypicalMember.Name
                                    MyNewMember.Caption = MyTypicalMember.Caption
                                    ' ChildCount is stored as a Long custom property, so callers
                                    ' can check for children without another query.
                                    MyNewMember.CustomMemberProperties.Add("ChildCount", GetType(Long), MyTypicalMember.ChildCount)
                                    ' IsDefault is added only on an exact, case-sensitive match
                                    ' with the hierarchy's default member. For other members the
                                    ' property is absent rather than False.
                                    If String.Equals(MyNewMember.UniqueName, MyParentMember.Hierarchy.DefaultMember) Then
                                        MyNewMember.CustomMemberProperties.Add("IsDefault", GetType(Boolean), True)
                                    End If

                                    'store level attributes (a.k.a. "member properties")
                                    If MyTypicalMember.MemberProperties IsNot Nothing Then
                                        If MyTypicalMember.MemberProperties.Count > 0 Then
                                            ' Members under the measures level skip property
                                            ' copying altogether.
                                            If MyParentMember.UniqueName <> "[Measures].[MeasuresLevel]" Then
                                                For Each ActMemberProperty As DA.MemberProperty In MyTypicalMember.MemberProperties
                                                    If MyParentMember.Level.Next.LevelProperties IsNot Nothing Then
                                                        If MyParentMember.Level.Next.LevelProperties.Count > 0 Then
                                                            ' A returned property is copied only if the child
                                                            ' level lists a property of the same name, so the
                                                            ' generated calculated measure is left out.
                                                            If MyParentMember.Level.Next.LevelProperties.Item(ActMemberProperty.Name) IsNot Nothing Then
                                                                ActProperty = New MemberProperty(MyNewMember)
                                                                ActProperty.UniqueName = ActMemberProperty.UniqueName
                                                                ActProperty.Name = ActMemberProperty.Name
                                                                ' A null property value leaves the new
                                                                ' MemberProperty's Value untouched.
                                                                If ActMemberProperty.Value IsNot Nothing Then
                                                                    ActProperty.Value = ActMemberProperty.Value
                                                                End If
                                                                MyNewMember.AddCustomMemberProperty(ActProperty)
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If

                                    MyMembers.Add(MyNewMember, False)
                                Next
                            End If
                        Next
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

        ' If an exception was swallowed part-way through, this holds only the members added before
        ' it.
        Return MyMembers
    End Function

    ''' <summary>Get members of hierarchy using MDX command</summary>
    ''' <param name="MyHierarchy">The hierarchy the members belong to</param>
    ''' <param name="MyMdx">The MDX command to execute</param>
    ''' <Created>02.08.2010</Created>
    ''' <Changed>02.06.2011</Changed>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Function GetMembersbyMdx(ByVal MyHierarchy As Hierarchy, ByVal MyMdx As String) As Members
        Dim MyMembers As Members
        Dim MyError As ErrorInfo.ApplicationError
        Dim MyCmd As String
        Dim MyLevel As Level
        Dim MyNewMember As Member

        MyMembers = New Members
        MyError = Nothing

        ' A null or empty command returns an empty collection without querying the server.
        If String.IsNullOrEmpty(MyMdx) Then
            Return MyMembers
        End If
        MyCmd = Common.Constants.CommonRoutines.OptimizeMdxCommand(MyMdx)

        Try
            Dim MyCellSet As DA.CellSet = GetCellSet(MyCmd, MyError)
            If MyCellSet IsNot Nothing Then
                ' Unlike the children query, this reads axis 0. The caller's MDX must therefore
                ' place the wanted members on the first axis.
                If MyCellSet.Axes(0) IsNot Nothing Then
                    If MyCellSet.Axes(0).Positions.Count > 0 Then
                        For Each MyPosition As DA.Position In MyCellSet.Axes(0).Positions
                            If MyPosition.Members.Count > 0 Then
                                For Each MyMember As DA.Member In MyPosition.Members
                                    ' Members from several levels or positions are all flattened
                                    ' into one collection in axis order.
                                    MyLevel = LevelFromUniqueName(MyMember.LevelName)
                                    MyNewMember = New Member(MyLevel)
                                    MyNewMember.ServerMember = MyMember
                                    MyNewMember.UniqueName = MyMember.UniqueName
                                    MyNewMember.Name = MyMember.Name
                                    MyNewMember.Caption = MyMember.Caption
                                    MyNewMember.CustomMemberProperties.Add("ChildCount", GetType(Long), MyMember.ChildCount)
                                    ' The default-member test here uses the passed hierarchy,
                                    ' because there is no parent member to take it from.
                                    If String.Equals(MyNewMember.UniqueName, MyHierarchy.DefaultMember) Then
                                        MyNewMember.CustomMemberProperties.Add("IsDefault", GetType(Boolean), True)
                                    End If
                                    MyMembers.Add(MyNewMember, False)
                                Next
                            End If
                        Next
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

        ' As above, an exception leaves a partial or empty collection rather than reaching the
        ' caller.
        Return MyMembers
    End Function

#End Region

End Class
