' Reads cube members through ADOMD cell sets and turns each into the connector's own Member
' object. Both functions run an MDX query through FormatMdx and GetCellSet, then walk one axis of
' the result. For each ADOMD member they build a Member with its level from GetLevel, its names
' and caption, a ChildCount property, and an IsDefault flag when it matches the hierarchy's
' default member. GetAdomdMembersbyCellSet builds its own query for a parent's children and also
' copies level properties. GetMembersbyMdx runs a caller's query, copies no properties, and turns
' any error into an empty collection.
Imports System.Collections.Generic
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Partial Public Class AdomdCube
    Inherits Cube
#Region "Member Methods"

#Region "Dimension/Attribute/Member"
    ''' <summary>
    ''' Retrieves the child members of the member passed in parameter, with their level properties.
    ''' </summary>
    ''' <param name="MyParentMember">Parent member whose children are retrieved.</param>
    ''' <returns>Members object collection</returns>
    Private Function GetAdomdMembersbyCellSet(ByVal MyParentMember As Member) As Members
        Dim _Members As Members
        Dim _Index As Integer
        Dim _DimensionProperties As String
        Dim _Error As ApplicationError
        Dim _MeasureMember As String
        Dim _MyMdx As String
        Dim _Position As Position
        Dim _AdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim _Member As Member
        Dim _AdomdProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim _Property As MemberProperty
        Dim _Level As Level
        Dim _CellSet As CellSet

        ' A member on the lowest level has no child level and so no children.
        If MyParentMember.ParentLevel.ChildLevel Is Nothing Then Return New Members
        _MyMdx = String.Empty
        ' Every MDX fragment ends with "|" and the whole text goes through FormatMdx afterwards,
        ' so new fragments must keep that trailing separator.
        _MeasureMember = "[Measures].[" & GetUniqueName(False, True) & "]|"

        _MyMdx = _MyMdx & "WITH|"
        _MyMdx = _MyMdx & "MEMBER|"
        _MyMdx = _MyMdx & _MeasureMember
        _MyMdx = _MyMdx & "AS|"
        _MyMdx = _MyMdx & "'|"
        _MyMdx = _MyMdx & "IIf|"
        _MyMdx = _MyMdx & "(|"
        ' For a member on the child level, IIf yields that member's first level property; for any
        ' other member it yields an empty string. This measure is the only column on axis 0.
        _MyMdx = _MyMdx & MyParentMember.ParentHierarchy.UniqueName & ".CurrentMember.Level.Name=""" & MyParentMember.ParentLevel.ChildLevel.Name & """"
        _MyMdx = _MyMdx & ",|"
        ' The cast to List(Of LevelProperty) allows indexed access to the level's properties, and
        ' index 0 picks the first one.
        _MyMdx = _MyMdx & MyParentMember.ParentHierarchy.UniqueName & ".CurrentMember.Properties(""" & CType(MyParentMember.ParentLevel.ChildLevel.Properties, List(Of LevelProperty))(0).Name & """)"
        _MyMdx = _MyMdx & ",""""|"
        _MyMdx = _MyMdx & ")|"
        _MyMdx = _MyMdx & "|"
        _MyMdx = _MyMdx & "'|"

        _MyMdx = _MyMdx & "SELECT|"
        _MyMdx = _MyMdx & "{|"
        _MyMdx = _MyMdx & _MeasureMember
        _MyMdx = _MyMdx & "}|"
        _MyMdx = _MyMdx & "ON AXIS(0)|"
        _MyMdx = _MyMdx & ",|"
        _MyMdx = _MyMdx & "{|"
        ' The parent's children form axis 1. That is the axis read back below, so the member list
        ' comes from the rows and not from the cell values.
        _MyMdx = _MyMdx & MyParentMember.UniqueName & ".CHILDREN|"
        _MyMdx = _MyMdx & "}|"
        _MyMdx = _MyMdx & "DIMENSION PROPERTIES|"

        _DimensionProperties = ""
        If MyParentMember.ParentLevel.ChildLevel IsNot Nothing Then
            ' Example: for a child level with unique name U and properties A and B, the loop
            ' builds "U.[A],|U.[B]". The comma goes before every entry after the first, so the
            ' list has no trailing comma.
            For _Index = 0 To MyParentMember.ParentLevel.ChildLevel.Properties.Count - 1
                If _DimensionProperties <> "" Then
                    _DimensionProperties = _DimensionProperties & ",|"
                End If
                _DimensionProperties = _DimensionProperties & MyParentMember.ParentLevel.ChildLevel.UniqueName & ".[" & CType(MyParentMember.ParentLevel.ChildLevel.Properties, List(Of LevelProperty))(_Index).Name & "]"
            Next
        End If

        _MyMdx = _MyMdx & _DimensionProperties & "|"
        _MyMdx = _MyMdx & "ON AXIS(1)|"
        _MyMdx = _MyMdx & "FROM|"
        _MyMdx = _MyMdx & "[" & Me.Name & "]"
        _MyMdx = FormatMdx(_MyMdx)

        _Members = New Members()
        _Error = Nothing
        Try
            _CellSet = GetCellSet(_MyMdx, _Error)
            ' Only axis 1 is read, and the cells holding the calculated measure are never used. A
            ' missing cell set or an empty axis leaves the collection empty.
            If _CellSet IsNot Nothing AndAlso _CellSet.Axes(1) IsNot Nothing AndAlso _CellSet.Axes(1).Positions.Count > 0 Then
                For Each _Position In _CellSet.Axes(1).Positions
                    If _Position.Members.Count > 0 Then
                        For Each _AdomdMember In _Position.Members
                            ' Each member's level is taken from its own ADOMD parent level through
                            ' GetLevel, not from the parent member's child level.
                            _Level = CType(GetLevel(_AdomdMember.ParentLevel), Level)
                            _Member = New Member(_Level)
                            _Member.SetSourceMember(_AdomdMember)
                            _Member.UniqueName = _AdomdMember.UniqueName
                            _Member.Name = _AdomdMember.Name
                            _Member.SetCaption(_AdomdMember.Caption)
                            _Member.Properties.SetProperty("ChildCount", GetType(Long), _AdomdMember.ChildCount)

                            ' A string comparison with the hierarchy's DefaultMember decides the
                            ' flag. Members that do not match get no IsDefault property at all,
                            ' rather than a False value.
                            If _Member.UniqueName.Equals(MyParentMember.ParentHierarchy.DefaultMember) Then
                                _Member.Properties.SetProperty("IsDefault", GetType(Boolean), True)
                            End If

                            ' No member properties are copied when the parent is the
                            ' "[Measures].[MeasuresLevel]" member, even if the server returns
                            ' some.
                            If _AdomdMember.MemberProperties IsNot Nothing AndAlso _AdomdMember.MemberProperties.Count > 0 AndAlso MyParentMember.UniqueName <> "[Measures].[MeasuresLevel]" Then
                                For Each _AdomdProperty In _AdomdMember.MemberProperties
                                    ' A returned property is kept only if FindByName finds its
                                    ' name among the child level's properties. Any other property
                                    ' the server sends is dropped.
                                    If MyParentMember.ParentLevel.ChildLevel.Properties IsNot Nothing AndAlso MyParentMember.ParentLevel.ChildLevel.Properties.Count > 0 AndAlso MyParentMember.ParentLevel.ChildLevel.Properties.FindByName(_AdomdProperty.Name) IsNot Nothing Then
                                        _Property = New MemberProperty(_Member)
                                        _Property.UniqueName = _AdomdProperty.UniqueName
                                        _Property.Name = _AdomdProperty.Name
                                        ' A property whose value is Nothing is still added, but
                                        ' its Value is left unset instead of being converted.
                                        If _AdomdProperty.Value IsNot Nothing Then
                                            _Property.Value = CStr(_AdomdProperty.Value)
                                        End If
                                        _Member.AddCustomMemberProperty(_Property)
                                    End If
                                Next
                            End If

                            _Members.Add(_Member, False)
                        Next
                    End If
                Next
            End If
        Catch expCellSet As Exception
            Throw
        End Try
        ' Any error during the query or the loop reaches the caller, so no partial collection is
        ' returned.
        GetAdomdMembersbyCellSet = _Members
    End Function
    ''' <summary>
    ''' Retrieves the members base on a MDX query
    ''' </summary>
    ''' <param name="MyHierarchy">Parent Hierarchy</param>
    ''' <param name="MyMdx">MDX Query</param>
    ''' <returns><![CDATA[Members (Of T)]]> Return members object in a collection</returns>
    Private Function GetMembersbyMdx(ByVal MyHierarchy As Hierarchy, ByVal MyMdx As String) As Members
        Dim _Members As Members
        Dim _CellSet As CellSet
        Dim _Error As ApplicationError
        Dim _MdxQueryGeneric As String
        Dim _Position As Position
        Dim _AdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim _Member As Member
        Dim _Level As Level

        _Members = New Members
        _Error = Nothing
        ' A null or empty query returns an empty collection without contacting the server.
        If String.IsNullOrEmpty(MyMdx) Then
            GetMembersbyMdx = _Members
        Else
            _MdxQueryGeneric = FormatMdx(MyMdx)
            Try
                _CellSet = GetCellSet(_MdxQueryGeneric, _Error)
                ' Unlike the child query, members are read from axis 0 here, so the caller's MDX
                ' must put the wanted members on the first axis; any other axis is ignored.
                If _CellSet IsNot Nothing AndAlso _CellSet.Axes(0) IsNot Nothing AndAlso _CellSet.Axes(0).Positions.Count > 0 Then
                    For Each _Position In _CellSet.Axes(0).Positions
                        If _Position.Members.Count > 0 Then
                            For Each _AdomdMember In _Position.Members
                                _Level = CType(GetLevel(_AdomdMember.ParentLevel), Level)
                                _Member = New Member(_Level)
                                _Member.SetSourceMember(_AdomdMember)
                                _Member.UniqueName = _AdomdMember.UniqueName
                                _Member.Name = _AdomdMember.Name
                                _Member.SetCaption(_AdomdMember.Caption)
                                _Member.Properties.SetProperty("ChildCount", GetType(Long), _AdomdMember.ChildCount)

                                ' The default-member check uses the hierarchy passed in, so
                                ' members returned from another hierarchy are compared with that
                                ' hierarchy's default.
                                If _Member.UniqueName.Equals(MyHierarchy.DefaultMember) Then
                                    _Member.Properties.SetProperty("IsDefault", GetType(Boolean), True)
                                End If

                                ' Members are added with only ChildCount and possibly IsDefault;
                                ' no member properties are copied here.
                                _Members.Add(_Member, False)
                            Next
                        End If
                    Next
                End If
            Catch expCellSet As Exception
                _Members = New Members
            End Try
            ' An error here drops the members collected before it, so the caller gets an empty
            ' collection, as for a query that finds nothing, instead of a partial one.
            GetMembersbyMdx = _Members
        End If

    End Function
#End Region


#End Region

End Class
