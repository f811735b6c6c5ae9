' Converts ADOMD.NET client metadata into the program's own cube model: one function copies a Kpi
' into a KPI object, and another loads a level's members into a Members collection. GetKPI
' normalises the display folder, derives RootFolder and FolderName from it, and then lets
' non-empty KPI property rows override the copied values. GetAdomdMembers first tries
' GetAdomdMembersbyCellSet when the level has level properties. It falls back to the ADOMD level's
' own GetMembers only when that returns no members. Any exception ends the load, and whatever
' members were already added are returned.
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
    Inherits Cube

#Region "Member Functions"

    ''' <summary>
    ''' Builds a KPI owned by this cube from the ADOMD KPI: plain fields first, then folder fields
    ''' derived from DisplayFolder, then property-row overrides.
    ''' </summary>
    Private Function GetKPI(ByRef MyAdoMdKPI As Microsoft.AnalysisServices.AdomdClient.Kpi) As KPI
        Dim MyKPI As KPI
        Dim intIndexofBackSlash As Integer
        Dim strRootFolder As String
        Dim strFolderName As String
        Dim arrFolders() As String

        MyKPI = New KPI(Me)

        MyKPI.Name = MyAdoMdKPI.Name
        MyKPI.Caption = MyAdoMdKPI.Caption
        MyKPI.StatusGraphic = MyAdoMdKPI.StatusGraphic
        MyKPI.TrendGraphic = MyAdoMdKPI.TrendGraphic
        MyKPI.Description = MyAdoMdKPI.Description

        ' A single leading backslash is dropped, so "\Sales\Region" is stored as "Sales\Region"; a
        ' null folder becomes an empty string.
        If String.IsNullOrEmpty(MyAdoMdKPI.DisplayFolder) Then
            MyKPI.DisplayFolder = String.Empty
        ElseIf Left(MyAdoMdKPI.DisplayFolder, 1) = "\" Then
            MyKPI.DisplayFolder = MyAdoMdKPI.DisplayFolder.Substring(1)
        Else
            MyKPI.DisplayFolder = MyAdoMdKPI.DisplayFolder
        End If

        ' RootFolder is the text before the first backslash: "Sales\Region" gives "Sales", while a
        ' one-level folder "Sales" gives an empty root. When DisplayFolder is empty, RootFolder is
        ' not assigned at all.
        If Not String.IsNullOrEmpty(MyKPI.DisplayFolder) Then
            strRootFolder = MyKPI.DisplayFolder
            intIndexofBackSlash = strRootFolder.IndexOf("\"c)
            If intIndexofBackSlash >= 0 Then
                strRootFolder = Left(strRootFolder, intIndexofBackSlash)
            Else
                strRootFolder = ""
            End If
            MyKPI.RootFolder = strRootFolder
        End If

        ' FolderName is the last backslash-separated segment: "Sales\Region" gives "Region", and
        ' "Sales" gives "Sales". Split always returns at least one element, so for a non-empty
        ' folder the check below always passes. A trailing backslash, as in "Sales\", yields an
        ' empty FolderName.
        If Not String.IsNullOrEmpty(MyKPI.DisplayFolder) Then
            strFolderName = MyKPI.DisplayFolder
            arrFolders = MyKPI.DisplayFolder.Split("\"c)
            If arrFolders IsNot Nothing AndAlso arrFolders.Length > 0 Then
                strFolderName = arrFolders(arrFolders.GetUpperBound(0))
            End If
            MyKPI.FolderName = strFolderName
        End If

        ' Property rows run after the plain copy, so a non-empty KPI_STATUS_GRAPHIC or
        ' KPI_TREND_GRAPHIC replaces the graphic set above. Rows whose value converts to null or
        ' empty are skipped, and the earlier value is kept.
        If MyAdoMdKPI.Properties IsNot Nothing AndAlso MyAdoMdKPI.Properties.Count > 0 Then
            For Each p As Microsoft.AnalysisServices.AdomdClient.Property In MyAdoMdKPI.Properties
                Select Case p.Name
                    Case "KPI_STATUS"
                        If Not String.IsNullOrEmpty(CStr(MyAdoMdKPI.Properties("KPI_STATUS").Value)) Then
                            MyKPI.Status = MyAdoMdKPI.Properties("KPI_STATUS").Value
                        End If
                    Case "KPI_STATUS_GRAPHIC"
                        If Not String.IsNullOrEmpty(CStr(MyAdoMdKPI.Properties("KPI_STATUS_GRAPHIC").Value)) Then
                            MyKPI.StatusGraphic = MyAdoMdKPI.Properties("KPI_STATUS_GRAPHIC").Value
                        End If
                    Case "KPI_TREND"
                        If Not String.IsNullOrEmpty(CStr(MyAdoMdKPI.Properties("KPI_TREND").Value)) Then
                            MyKPI.Trend = MyAdoMdKPI.Properties("KPI_TREND").Value
                        End If
                    Case "KPI_TREND_GRAPHIC"
                        If Not String.IsNullOrEmpty(CStr(MyAdoMdKPI.Properties("KPI_TREND_GRAPHIC").Value)) Then
                            MyKPI.TrendGraphic = MyAdoMdKPI.Properties("KPI_TREND_GRAPHIC").Value
                        End If
                    Case "KPI_VALUE"
                        If Not String.IsNullOrEmpty(CStr(MyAdoMdKPI.Properties("KPI_VALUE").Value)) Then
                            MyKPI.Value = MyAdoMdKPI.Properties("KPI_VALUE").Value
                        End If
                    Case "KPI_GOAL"
                        If Not String.IsNullOrEmpty(CStr(MyAdoMdKPI.Properties("KPI_GOAL").Value)) Then
                            MyKPI.Goal = MyAdoMdKPI.Properties("KPI_GOAL").Value
                        End If
                    Case "KPI_WEIGHT"
                        If Not String.IsNullOrEmpty(CStr(MyAdoMdKPI.Properties("KPI_WEIGHT").Value)) Then
                            MyKPI.Weight = MyAdoMdKPI.Properties("KPI_WEIGHT").Value
                        End If
                    Case "MEASURE_GROUP_NAME"
                        If Not String.IsNullOrEmpty(CStr(MyAdoMdKPI.Properties("MEASURE_GROUP_NAME").Value)) Then
                            MyKPI.MeasureGroupName = MyAdoMdKPI.Properties("MEASURE_GROUP_NAME").Value
                        End If
                    ' Both spellings feed MeasureGroupName; if both rows are present and
                    ' non-empty, the one that comes later in the collection wins.
                    Case "MEASUREGROUP_NAME"
                        If Not String.IsNullOrEmpty(CStr(MyAdoMdKPI.Properties("MEASUREGROUP_NAME").Value)) Then
                            MyKPI.MeasureGroupName = MyAdoMdKPI.Properties("MEASUREGROUP_NAME").Value
                        End If
                End Select
            Next
        End If

        Return MyKPI
    End Function

    ''' <summary>
    ''' Returns the members of one level, each carrying ChildCount, an optional IsDefault flag and
    ''' one custom property per matching level property.
    ''' </summary>
    Private Function GetAdomdMembers(MyLevel As Level, MyAdomdLevel As Microsoft.AnalysisServices.AdomdClient.Level) As Members
        Dim MyAdomdMembers As MemberCollection
        Dim MyFilter() As MemberFilter
        Dim strArrParentMembers() As String
        Dim intMemberLoop As Integer
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyCubeMember As Member
        Dim intIndex As Integer
        Dim strUniqueName As String
        Dim MyCubeMemberProperty As MemberProperty
        Dim MyAdomdMemberProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty
        Dim intCurrentMemberDotPosition As Integer
        Dim strPropertyName As String
        Dim MyMembers As Members

        MyMembers = New Members
        Try

            ' The cell-set route is tried first, and only for levels with level properties; a
            ' non-empty result returns at once and skips everything below.
            If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 Then
                MyMembers = GetAdomdMembersbyCellSet(MyLevel, True)
            End If
            If MyMembers.Count > 0 Then
                Return MyMembers
            End If

            MyAdomdMembers = Nothing
            If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 Then
                ' Builds one name per level property in the form LevelUniqueName.[PropertyName];
                ' for example, level "[Date].[Year]" with property "Quarter" gives
                ' "[Date].[Year].[Quarter]". These names are passed to GetMembers as the member
                ' properties to fetch.
                ReDim strArrParentMembers(MyLevel.LevelProperties.Count - 1)
                For intMemberLoop = 0 To MyLevel.LevelProperties.Count - 1
                    strArrParentMembers(intMemberLoop) = ""
                    strArrParentMembers(intMemberLoop) &= MyLevel.UniqueName & ".[" & MyLevel.LevelProperties(intMemberLoop).Name & "]"
                Next
                ' The filter keeps only members whose UniqueName ends with "]". The fetch starts
                ' at index 0 and asks for MemberCount members.
                ReDim MyFilter(0)
                MyFilter(0) = New MemberFilter("UniqueName", "]")
                MyFilter(0).FilterType = MemberFilterType.EndsWith

                MyAdomdMembers = MyAdomdLevel.GetMembers(0, MyLevel.MemberCount, strArrParentMembers, MyFilter)
            Else
                MyAdomdMembers = MyAdomdLevel.GetMembers()
            End If

            If MyAdomdMembers IsNot Nothing AndAlso MyAdomdMembers.Count > 0 Then
                For Each MyMember In MyAdomdMembers
                    MyCubeMember = New Member(MyLevel)
                    MyCubeMember.AdomdMember = MyMember
                    MyCubeMember.Name = MyMember.Name
                    MyCubeMember.UniqueName = MyMember.UniqueName
                    MyCubeMember.Caption = MyMember.Caption
                    ' ChildCount is always added, typed as Long.
                    MyCubeMember.Properties.Add("ChildCount", GetType(Long), MyMember.ChildCount)
                    ' IsDefault is added only for the hierarchy's default member; other members do
                    ' not get the property at all, rather than getting False.
                    If MyCubeMember.UniqueName = MyLevel.Hierarchy.DefaultMember Then
                        MyCubeMember.Properties.Add("IsDefault", GetType(Boolean), True)
                    End If

                    If MyLevel.LevelProperties IsNot Nothing AndAlso MyLevel.LevelProperties.Count > 0 Then
                        For intIndex = 0 To MyLevel.LevelProperties.Count - 1
                            ' The property is built with the same LevelUniqueName.[PropertyName]
                            ' form as above. It is attached only when an ADOMD member property has
                            ' that exact UniqueName.
                            MyCubeMemberProperty = New MemberProperty(MyCubeMember)
                            strUniqueName = ""
                            strUniqueName &= MyLevel.UniqueName & "."
                            strUniqueName &= "["
                            strUniqueName &= MyLevel.LevelProperties(intIndex).Name
                            strUniqueName &= "]"
                            MyCubeMemberProperty.UniqueName = strUniqueName

                            If MyMember.MemberProperties IsNot Nothing AndAlso MyMember.MemberProperties.Count > 0 Then
                                For Each MyAdomdMemberProperty In MyMember.MemberProperties
                                    If MyAdomdMemberProperty.UniqueName = strUniqueName Then
                                        ' The short name is taken after the last "].[".
                                        ' "[Date].[Year].[Quarter]" gives position 13, and Mid
                                        ' from 13 + 3 = 16 yields "Quarter]". The remaining
                                        ' brackets are then stripped, leaving "Quarter". Without a
                                        ' separator, "[Quarter]" simply loses its brackets.
                                        intCurrentMemberDotPosition = InStrRev(MyAdomdMemberProperty.Name, "].[")
                                        strPropertyName = String.Empty
                                        If intCurrentMemberDotPosition > 0 Then
                                            strPropertyName = Mid(MyAdomdMemberProperty.Name, intCurrentMemberDotPosition + Len("].["))
                                        Else
                                            strPropertyName = Replace(MyAdomdMemberProperty.Name, "[", "")
                                        End If
                                        strPropertyName = Replace(strPropertyName, "]", "")
                                        MyCubeMemberProperty.Name = strPropertyName
                                        ' The value is always stored as a string, whatever its
                                        ' type in ADOMD.
                                        MyCubeMemberProperty.Value = CStr(MyAdomdMemberProperty.Value)
                                        MyCubeMember.AddCustomMemberProperty(MyCubeMemberProperty)
                                    End If
                                Next
                            End If
                        Next
                    End If

                    MyMembers.Add(MyCubeMember, False)
                Next
            End If
        Catch ex As Exception
        End Try
        ' Because the Catch is empty, a failure partway through returns the members added so far,
        ' or an empty collection, and the caller gets no error.
        Return MyMembers
    End Function

#End Region

End Class
