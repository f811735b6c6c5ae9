' Builds an MDX query that pairs a calculated measure with every member of one level, runs it
' through the cube's cell-set call, and turns each member on the row axis into a Member carrying
' its child count, default flag and level properties. The query text is put together in pieces
' separated by "|" and passed to FormatMdxQuery before it runs. The query is built before the Try,
' so errors there reach the caller, while any failure while reading the cell set gives an empty
' Members collection.
Imports Cydalio.Common.ErrorInfo
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
    Inherits Cube

#Region " ADOMD Access Engine.. "

    ''' <summary>
    ''' Runs an MDX query over every member of MyLevel and maps each returned member to a
    ''' Member. If anything inside the Try throws, an empty list is returned, so the caller reads
    ''' the members another way.
    ''' </summary>
    Private Function GetAdomdMembersbyCellSet(ByVal MyLevel As Level, Optional ByVal MyIncludeProperties As Boolean = True) As Members
        Dim v_MdxQuery As String
        Dim v_CalculatedMemberString As String
        Dim v_DimensionProperties As String
        Dim v_PropertyIndex As Integer
        Dim v_ErrorContext As ApplicationError
        Dim v_LocalMembers As Members
        Dim v_MyMember As Member
        Dim v_MyMemberProperty As MemberProperty

        v_MdxQuery = ""
        ' The calculated measure is named from GetUniqueName, and the same string is used both in
        ' the WITH clause and on axis 0.
        v_CalculatedMemberString = "[Measures].[" & GetUniqueName(False, True) & "]|"

        v_MdxQuery &= "WITH|"
        v_MdxQuery &= "MEMBER|"
        v_MdxQuery &= v_CalculatedMemberString
        v_MdxQuery &= "AS|"
        v_MdxQuery &= "'|"
        v_MdxQuery &= "IIf|"
        v_MdxQuery &= "(|"
        ' The IIf test checks whether the current member sits on MyLevel by comparing level names.
        v_MdxQuery = v_MdxQuery & MyLevel.Hierarchy.UniqueName & ".CurrentMember.Level.Name=""" & MyLevel.Name & """"
        v_MdxQuery &= ",|"
        ' This reads LevelProperties(0), so MyLevel must have at least one level property or this
        ' line throws outside the Try.
        v_MdxQuery = v_MdxQuery & MyLevel.Hierarchy.UniqueName & ".CurrentMember.Properties(""" & MyLevel.LevelProperties(0).Name & """)"
        ' Members on any other level get an empty string as the measure value.
        v_MdxQuery &= ",""""|"
        v_MdxQuery &= ")|"
        v_MdxQuery &= "|"
        v_MdxQuery &= "'|"
        v_MdxQuery &= "SELECT|"
        v_MdxQuery &= "{|"
        v_MdxQuery &= v_CalculatedMemberString
        v_MdxQuery &= "}|"
        v_MdxQuery &= "ON AXIS(0)|"
        v_MdxQuery &= ",|"
        v_MdxQuery &= "{|"
        v_MdxQuery = v_MdxQuery & MyLevel.UniqueName & ".MEMBERS|"
        v_MdxQuery &= "}|"
        v_MdxQuery &= "DIMENSION PROPERTIES|"

        v_DimensionProperties = ""
        ' This builds a comma-separated list of qualified property names. For example, properties
        ' Key and Caption on level [D].[L] give "[D].[L].[Key],|[D].[L].[Caption]".
        For v_PropertyIndex = 0 To MyLevel.LevelProperties.Count - 1
            If v_DimensionProperties <> "" Then
                v_DimensionProperties &= ",|"
            End If
            v_DimensionProperties = v_DimensionProperties & MyLevel.UniqueName & ".[" & MyLevel.LevelProperties(v_PropertyIndex).Name & "]"
        Next

        v_MdxQuery = v_MdxQuery & v_DimensionProperties & "|"
        v_MdxQuery &= "ON AXIS(1)|"
        v_MdxQuery &= "FROM|"
        v_MdxQuery = v_MdxQuery & "[" & Me.Name & "]"
        v_MdxQuery = FormatMdxQuery(v_MdxQuery)

        v_LocalMembers = New Members
        v_ErrorContext = Nothing

        Try
            ' v_ErrorContext goes to GetCellSet but is not read afterwards, so only a Nothing cell
            ' set or an exception changes the result.
            Dim v_cellset As CellSet = Me.GetCellSet(v_MdxQuery, v_ErrorContext)
            If v_cellset IsNot Nothing AndAlso v_cellset.Axes(1) IsNot Nothing AndAlso v_cellset.Axes(1).Positions.Count > 0 Then
                ' Only axis 1, the level's members, is read. The cell values of the calculated
                ' measure on axis 0 are never used.
                For Each v_position As Position In v_cellset.Axes(1).Positions
                    If v_position.Members.Count > 0 Then
                        For Each v_member As Microsoft.AnalysisServices.AdomdClient.Member In v_position.Members
                            v_MyMember = New Member(MyLevel)
                            v_MyMember.AdomdMember = v_member
                            v_MyMember.UniqueName = v_member.UniqueName
                            v_MyMember.Name = v_member.Name
                            v_MyMember.LevelDepth = v_member.LevelDepth

                            'ChildCount
                            v_MyMember.CustomProperties.Add("ChildCount", GetType(Long), v_member.ChildCount)

                            'IsDefault
                            If v_MyMember.UniqueName.Equals(MyLevel.Hierarchy.DefaultMember) Then
                                v_MyMember.CustomProperties.Add("IsDefault", GetType(Boolean), True)
                            End If

                            'Load Properties of Member
                            If MyIncludeProperties AndAlso v_member.MemberProperties IsNot Nothing AndAlso v_member.MemberProperties.Count > 0 AndAlso MyLevel.UniqueName <> "[Measures].[MeasuresLevel]" Then
                                For Each v_MemberProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty In v_member.MemberProperties
                                    ' Only properties whose names match a declared level property
                                    ' are copied.
                                    If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 AndAlso MyLevel.LevelProperties(v_MemberProperty.Name) IsNot Nothing Then
                                        v_MyMemberProperty = New MemberProperty(v_MyMember)
                                        v_MyMemberProperty.UniqueName = v_MemberProperty.UniqueName
                                        v_MyMemberProperty.Name = v_MemberProperty.Name
                                        ' A Nothing value leaves the property's Value unset
                                        ' instead of converting it.
                                        If v_MemberProperty.Value IsNot Nothing Then
                                            v_MyMemberProperty.Value = v_MemberProperty.Value.ToString
                                        End If
                                        v_MyMember.AddCustomMemberProperty(v_MyMemberProperty)
                                    End If
                                Next
                            End If

                            v_LocalMembers.Add(v_MyMember, False)
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
            ' Members gathered before the failure are dropped, so the caller never gets a partial
            ' list.
            v_LocalMembers = New Members
        End Try

        Return v_LocalMembers
    End Function

#End Region
End Class
