' Loads the members of one cube level through a single MDX cell-set query, as a partial part of
' the ADOMD cube class. The function builds the query text, runs it through GetCellSet and turns
' each returned ADOMD member into the program's own Member type. The query puts a calculated
' measure on axis 0 and the level's members, with their dimension properties, on axis 1. Any
' failure while the query runs or its result is read gives back an empty Members collection.
Imports Cydalio.OlapServer
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo

Partial Public Class AdomdCube
    Inherits Cube

#Region "Adomd Methods"

    Private Function GetAdomdMembersbyCellSet(ByVal MyLevel As Level, Optional ByVal MyIncludeProperties As Boolean = True) As Members

        Dim I As Integer
        Dim PropertiesList As String
        Dim AppError As ApplicationError
        Dim LevelMembers As Members
        Dim MeasureName As String
        Dim CellSetQuery As String
        Dim bfgPosition As Microsoft.AnalysisServices.AdomdClient.Position
        Dim bfgMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim tmpMember As Member
        Dim bfgMemberProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim tmpMemberProperty As MemberProperty

        CellSetQuery = ""
        ' A new GUID names the calculated measure so that it cannot collide with a measure that
        ' already exists in the cube.
        MeasureName = "[Measures].[" & Cydalio.Common.Strings.GuidHelper.GetGUID(False, True) & "]|"

        CellSetQuery += "WITH|"
        CellSetQuery += "MEMBER|"
        CellSetQuery += MeasureName
        CellSetQuery += "AS|"
        CellSetQuery += "'|"
        CellSetQuery += "IIf|"
        CellSetQuery += "(|"
        ' The IIf returns the level's first property only when the current member sits on the
        ' requested level, and an empty string otherwise. This step needs at least one level
        ' property, and it runs before the Try block.
        CellSetQuery = CellSetQuery & MyLevel.Hierarchy.UniqueName & ".CurrentMember.Level.Name=""" & MyLevel.Name & """"
        CellSetQuery += ",|"
        CellSetQuery = CellSetQuery & MyLevel.Hierarchy.UniqueName & ".CurrentMember.Properties(""" & MyLevel.LevelProperties(0).Name & """)"
        CellSetQuery += ",""""|"
        CellSetQuery += ")|"
        CellSetQuery += "|"
        CellSetQuery += "'|"
        CellSetQuery += "SELECT|"
        CellSetQuery += "{|"
        CellSetQuery += MeasureName
        CellSetQuery += "}|"
        CellSetQuery += "ON AXIS(0)|"
        CellSetQuery += ",|"
        CellSetQuery += "{|"
        ' Axis 1 holds every member of the level, and the DIMENSION PROPERTIES clause asks the
        ' server to return the properties built below.
        CellSetQuery = CellSetQuery & MyLevel.UniqueName & ".MEMBERS|"
        CellSetQuery += "}|"
        CellSetQuery += "DIMENSION PROPERTIES|"

        PropertiesList = ""

        For I = 0 To MyLevel.LevelProperties.Count - 1

            If PropertiesList <> "" Then PropertiesList += ",|"

            ' With properties "Key" and "Caption" on level [Geo].[City], the list becomes
            ' "[Geo].[City].[Key],|[Geo].[City].[Caption]".
            PropertiesList = PropertiesList & MyLevel.UniqueName & ".[" & MyLevel.LevelProperties(I).Name & "]"

        Next I

        CellSetQuery = CellSetQuery & PropertiesList & "|"
        CellSetQuery += "ON AXIS(1)|"
        CellSetQuery += "FROM|"
        CellSetQuery = CellSetQuery & "[" & Me.Name & "]"

        ' The assembled text is passed through OptimizeMdxCommand before it is executed.
        CellSetQuery = Common.Constants.CommonRoutines.OptimizeMdxCommand(CellSetQuery)

        LevelMembers = New Members()
        AppError = Nothing

        ' Any exception while loading returns an empty list, so the caller reads the members
        ' another way instead of taking a partial list.
        Try
            Dim CellSet As Microsoft.AnalysisServices.AdomdClient.CellSet = GetCellSet(CellSetQuery, AppError)

            ' A missing cell set, a missing axis 1 or an empty axis 1 leaves LevelMembers empty.
            If CellSet IsNot Nothing AndAlso CellSet.Axes(1) IsNot Nothing AndAlso CellSet.Axes(1).Positions.Count > 0 Then

                For Each bfgPosition In CellSet.Axes(1).Positions

                    If bfgPosition.Members.Count > 0 Then

                        For Each bfgMember In bfgPosition.Members

                            tmpMember = New Member(MyLevel)
                            tmpMember.ServerMember = bfgMember
                            tmpMember.UniqueName = bfgMember.UniqueName
                            tmpMember.Name = bfgMember.Name
                            tmpMember.Caption = bfgMember.Caption

                            ' ChildCount is recorded for every member, whether or not properties
                            ' are requested.
                            tmpMember.MemberProperties.Add("ChildCount", GetType(Long), bfgMember.ChildCount)

                            ' The exact, case-sensitive match against the hierarchy's default
                            ' member unique name is what flags the default member.
                            If String.Equals(tmpMember.UniqueName, MyLevel.Hierarchy.DefaultMember) Then
                                tmpMember.MemberProperties.Add("IsDefault", GetType(Boolean), True)
                            End If

                            ' Properties are copied only on request, and never for the measures
                            ' level.
                            If MyIncludeProperties AndAlso bfgMember.MemberProperties IsNot Nothing AndAlso bfgMember.MemberProperties.Count > 0 AndAlso MyLevel.UniqueName <> "[Measures].[MeasuresLevel]" Then

                                For Each bfgMemberProperty In bfgMember.MemberProperties

                                    ' A server property is kept only when the level declares a
                                    ' property with the same name, so extra properties the server
                                    ' returns are dropped.
                                    If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 AndAlso MyLevel.LevelProperties.Item(bfgMemberProperty.Name) IsNot Nothing Then

                                        tmpMemberProperty = New MemberProperty(tmpMember)
                                        tmpMemberProperty.UniqueName = bfgMemberProperty.UniqueName
                                        tmpMemberProperty.Name = bfgMemberProperty.Name

                                        ' A Nothing value leaves the property's Value unset, and
                                        ' any other value is stored as a string.
                                        If bfgMemberProperty.Value IsNot Nothing Then
                                            tmpMemberProperty.Value = CStr(bfgMemberProperty.Value)
                                        End If

                                        tmpMember.AddCustomMemberProperty(tmpMemberProperty)

                                    End If

                                Next bfgMemberProperty

                            End If

                            LevelMembers.Add(tmpMember, False)

                        Next bfgMember

                    End If

                Next bfgPosition

            End If

        Catch ex As Exception
            LevelMembers = New Members()
        End Try

        Return LevelMembers

    End Function

#End Region

End Class
