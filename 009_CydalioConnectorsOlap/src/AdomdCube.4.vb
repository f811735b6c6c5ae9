' Copies hierarchy and level metadata from ADOMD.NET client objects into the connector's own
' Dimension, Hierarchy, Level and LevelProperty model. ExtractHierarchies walks a dimension's
' hierarchies and fills each one from its fixed fields and then from its named schema properties.
' It calls ExtractLevels before adding the hierarchy to the dimension, so each hierarchy is added
' with its levels already attached. ExtractLevels builds one Level per client level, records
' depth, type, member count and a LevelProperties collection in SystemProperties, and passes
' measures levels to ExtractMeasures. Every model object built here keeps its source client object
' in Tag.
Imports Microsoft.AnalysisServices
Imports Microsoft.AnalysisServices.AdomdClient
Partial Public Class AdomdCube
    Inherits Cube

#Region "Function"

    Friend Sub ExtractHierarchies(ByRef MyAdomdObject As AdomdClient.Dimension, ByRef MyDimension As Dimension)

        Dim MyAdomdHierarchy As AdomdClient.Hierarchy, MyHierarchy As Hierarchy, MyAdomdProperty As AdomdClient.Property

        Dim StrSystemProperty As String

        ' Tag is assigned before the null check, so a Nothing source leaves Tag set to Nothing and
        ' the dimension without new hierarchies.
        MyDimension.Tag = MyAdomdObject
        ' A Nothing dimension, a Nothing hierarchy collection or an empty one each return at once,
        ' adding nothing.
        If MyAdomdObject Is Nothing Then Exit Sub
        If MyAdomdObject.Hierarchies Is Nothing Then Exit Sub
        If MyAdomdObject.Hierarchies.Count <= 0 Then Exit Sub

        For Each MyAdomdHierarchy In MyAdomdObject.Hierarchies
            ' A hierarchy with an empty or Nothing name falls back to the Name of this AdomdCube,
            ' while UniqueName always comes from the client hierarchy.
            If Len(MyAdomdHierarchy.Name) > 0 Then
                MyHierarchy = New Hierarchy(MyDimension, MyAdomdHierarchy.Name, MyAdomdHierarchy.UniqueName)
            Else
                MyHierarchy = New Hierarchy(MyDimension, Me.Name, MyAdomdHierarchy.UniqueName)
            End If
            MyHierarchy.Description = MyAdomdHierarchy.Description
            MyHierarchy.UniqueName = MyAdomdHierarchy.UniqueName
            MyHierarchy.HierarchyOrigin = MyAdomdHierarchy.HierarchyOrigin
            ' This value from the client field stays unless a non-null DEFAULT_MEMBER property
            ' later in the loop overwrites it.
            MyHierarchy.DefaultMember = MyAdomdHierarchy.DefaultMember

            ' Each property name is matched against the enum member names through ToString, and
            ' names with no matching case are ignored. The value is then read back by its fixed
            ' key, and a DBNull value leaves the field unchanged, so fields keep their defaults or
            ' earlier assignments.
            If Not MyAdomdHierarchy.Properties Is Nothing AndAlso MyAdomdHierarchy.Properties.Count > 0 Then
                For Each MyAdomdProperty In MyAdomdHierarchy.Properties
                    StrSystemProperty = MyAdomdProperty.Name
                    Select Case StrSystemProperty
                        Case HierarchyPropertyEnum.HIERARCHY_CAPTION.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("HIERARCHY_CAPTION").Value) Then
                                MyHierarchy.Caption = CStr(MyAdomdHierarchy.Properties("HIERARCHY_CAPTION").Value)
                            End If
                        Case HierarchyPropertyEnum.DIMENSION_TYPE.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("DIMENSION_TYPE").Value) Then
                                ' The raw provider value is converted to DimensionTypeEnum, so it
                                ' must be convertible to that enum.
                                MyHierarchy.DimensionType = CType(MyAdomdHierarchy.Properties("DIMENSION_TYPE").Value, DimensionTypeEnum)
                            End If
                        Case HierarchyPropertyEnum.HIERARCHY_CARDINALITY.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("HIERARCHY_CARDINALITY").Value) Then
                                MyHierarchy.Cardinality = CInt(MyAdomdHierarchy.Properties("HIERARCHY_CARDINALITY").Value)
                            End If
                        Case HierarchyPropertyEnum.DEFAULT_MEMBER.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("DEFAULT_MEMBER").Value) Then
                                MyHierarchy.DefaultMember = CStr(MyAdomdHierarchy.Properties("DEFAULT_MEMBER").Value)
                            End If
                        Case HierarchyPropertyEnum.ALL_MEMBER.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("ALL_MEMBER").Value) Then
                                MyHierarchy.AllMember = CStr(MyAdomdHierarchy.Properties("ALL_MEMBER").Value)
                            End If
                        ' HIERARCHY_DESCRIPTION is matched but not applied here; Description was
                        ' already taken from the client field above.
                        Case HierarchyPropertyEnum.HIERARCHY_DESCRIPTION.ToString
                        Case HierarchyPropertyEnum.STRUCTURE.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("STRUCTURE").Value) Then
                                MyHierarchy.HierarchyStructure = CInt(MyAdomdHierarchy.Properties("STRUCTURE").Value)
                            End If
                        Case HierarchyPropertyEnum.IS_VIRTUAL.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("IS_VIRTUAL").Value) Then
                                MyHierarchy.IsVirtual = CBool(MyAdomdHierarchy.Properties("IS_VIRTUAL").Value)
                            End If
                        Case HierarchyPropertyEnum.IS_READWRITE.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("IS_READWRITE").Value) Then
                                MyHierarchy.IsReadWrite = CBool(MyAdomdHierarchy.Properties("IS_READWRITE").Value)
                            End If
                        Case HierarchyPropertyEnum.DIMENSION_IS_VISIBLE.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("DIMENSION_IS_VISIBLE").Value) Then
                                MyHierarchy.IsVisible = CBool(MyAdomdHierarchy.Properties("DIMENSION_IS_VISIBLE").Value)
                            End If
                        Case HierarchyPropertyEnum.HIERARCHY_ORDINAL.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("HIERARCHY_ORDINAL").Value) Then
                                MyHierarchy.Ordinal = CInt(MyAdomdHierarchy.Properties("HIERARCHY_ORDINAL").Value)
                            End If
                        Case HierarchyPropertyEnum.DIMENSION_IS_SHARED.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("DIMENSION_IS_SHARED").Value) Then
                                MyHierarchy.IsShared = CBool(MyAdomdHierarchy.Properties("DIMENSION_IS_SHARED").Value)
                            End If
                        ' HIERARCHY_IS_VISIBLE and HIERARCHY_ORIGIN are matched but not applied;
                        ' origin was already set from the client field, and IsVisible comes only
                        ' from DIMENSION_IS_VISIBLE.
                        Case HierarchyPropertyEnum.HIERARCHY_IS_VISIBLE.ToString
                        Case HierarchyPropertyEnum.HIERARCHY_ORIGIN.ToString
                        Case HierarchyPropertyEnum.HIERARCHY_DISPLAY_FOLDER.ToString
                            If Not IsDBNull(MyAdomdHierarchy.Properties("HIERARCHY_DISPLAY_FOLDER").Value) Then
                                MyHierarchy.DisplayFolder = CStr(MyAdomdHierarchy.Properties("HIERARCHY_DISPLAY_FOLDER").Value)
                            End If
                    End Select
                Next MyAdomdProperty
            End If

            ' Levels are attached before the hierarchy joins the dimension.
            ExtractLevels(MyAdomdHierarchy, MyHierarchy)
            MyDimension.Hierarchies.Add(MyHierarchy)
        Next MyAdomdHierarchy
    End Sub

    Friend Sub ExtractLevels(ByRef MyAdomdObject As AdomdClient.Hierarchy, ByRef MyHierarchy As Hierarchy)

        Dim MyAdomdLevel As AdomdClient.Level
        Dim MyLevel As Level
        Dim MyProperty As LevelProperty
        Dim MyAdomdLevelProperty As AdomdClient.LevelProperty
        Dim MyHierarchyProperties As LevelProperties

        ' Same pattern as for dimensions: Tag is set first, and a Nothing or empty level
        ' collection returns with no levels added.
        MyHierarchy.Tag = MyAdomdObject
        If MyAdomdObject Is Nothing Then Exit Sub
        If MyAdomdObject.Levels Is Nothing Then Exit Sub
        If MyAdomdObject.Levels.Count <= 0 Then Exit Sub

        For Each MyAdomdLevel In MyAdomdObject.Levels
            ' The constructor receives the parent hierarchy, but the level only appears in
            ' MyHierarchy.Levels once it is added further down.
            MyLevel = New Level(MyHierarchy)
            MyLevel.Tag = MyAdomdLevel
            MyLevel.Description = MyAdomdLevel.Description
            MyLevel.Name = MyAdomdLevel.Name
            MyLevel.UniqueName = MyAdomdLevel.UniqueName
            MyLevel.Caption = MyAdomdLevel.Caption
            ' Each SystemProperties entry is stored as a name, a declared type and a value, taken
            ' from the client level's fixed fields.
            MyLevel.SystemProperties.Add("Depth", GetType(Integer), MyAdomdLevel.Depth)
            MyLevel.SystemProperties.Add("LevelType", GetType(Integer), MyAdomdLevel.LevelType)
            MyLevel.SystemProperties.Add("MemberCount", GetType(Integer), MyAdomdLevel.MemberCount)
            MyLevel.SystemProperties.Add("SubType", GetType(Integer), MyAdomdLevel.LevelType)
            ' A fresh collection is built for every level and stored even when empty, so each
            ' extracted level carries a "LevelProperties" entry.
            MyHierarchyProperties = New LevelProperties
            If Not MyAdomdLevel.LevelProperties Is Nothing AndAlso MyAdomdLevel.LevelProperties.Count > 0 Then
                For Each MyAdomdLevelProperty In MyAdomdLevel.LevelProperties
                    ' Each property is created with its owning level and copies only the name,
                    ' caption and unique name.
                    MyProperty = New LevelProperty(MyLevel)
                    MyProperty.Name = MyAdomdLevelProperty.Name
                    MyProperty.Caption = MyAdomdLevelProperty.Caption
                    MyProperty.UniqueName = MyAdomdLevelProperty.UniqueName
                    MyHierarchyProperties.Add(MyProperty)
                Next MyAdomdLevelProperty
            End If
            MyLevel.SystemProperties.Add("LevelProperties", GetType(LevelProperties), MyHierarchyProperties)
            MyHierarchy.Levels.Add(MyLevel)
            ' ExtractMeasures runs only for a measures level, after the level has its Tag and
            ' system properties and has been added to the hierarchy.
            If MyLevel.IsMeasuresLevel Then
                Call ExtractMeasures(MyLevel)
            End If
        Next MyAdomdLevel
    End Sub
#End Region

End Class
