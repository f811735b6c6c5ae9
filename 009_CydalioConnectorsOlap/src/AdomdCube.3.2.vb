' Copies ADOMD.NET dimension metadata into the connector's own OLAP object model.
' ExtractHierarchies walks each server hierarchy of a dimension, builds a
' Connectors.Olap.Hierarchy, fills it from the hierarchy's fields and its schema property
' collection, then hands it to ExtractLevels. ExtractLevels builds one Connectors.Olap.Level per
' server level, records depth, type and member count plus a LevelProperties list, and passes any
' measure level on to ExtractMeasures. Each connector object keeps a reference to the server
' object it came from, and a hierarchy is added to its dimension only after its levels are filled.
#Region " Option Statements "

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region " Imports "

Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Data
Imports Cydalio.Common

#End Region

''' <summary> 
''' Represents a cube. 
''' </summary> 
Partial Public Class AdomdCube : Inherits Connectors.Olap.Cube

    ''' <summary>
    ''' Fills MyDimension.Hierarchies from the server dimension; neither ByRef argument is
    ''' reassigned here, so callers see only the changes made to the objects themselves.
    ''' </summary>
    Friend Sub ExtractHierarchies(ByRef MyAdomdObject As Microsoft.AnalysisServices.AdomdClient.Dimension, ByRef MyDimension As Connectors.Olap.Dimension)

        Dim MyAdomdMember2 As Microsoft.AnalysisServices.AdomdClient.Hierarchy
        Dim MyHierarchy As Connectors.Olap.Hierarchy
        Dim MyAdomdProperty As Microsoft.AnalysisServices.AdomdClient.Property
        Dim MyHierarchyEnumerator As Microsoft.AnalysisServices.AdomdClient.HierarchyCollection.Enumerator
        Dim MyPropertyEnumerator As Microsoft.AnalysisServices.AdomdClient.PropertyCollection.Enumerator
        Dim MyPropertyName As String

        ' The server reference is stored before the null check, so a Nothing dimension leaves
        ' ServerDimension set to Nothing and adds no hierarchies.
        MyDimension.ServerDimension = MyAdomdObject
        If Not MyAdomdObject Is Nothing Then
            If Not MyAdomdObject.Hierarchies Is Nothing Then
                ' An empty hierarchy collection adds nothing, and the dimension's existing
                ' hierarchies are left as they are.
                If MyAdomdObject.Hierarchies.Count > 0 Then

                    ' Add Hierarchies on every Dimension
                    MyHierarchyEnumerator = MyAdomdObject.Hierarchies.GetEnumerator
                    Do While MyHierarchyEnumerator.MoveNext
                        MyAdomdMember2 = MyHierarchyEnumerator.Current

                        ' Len returns 0 for both Nothing and an empty string, so either case uses
                        ' the hierarchy name instead; with DisplayFolder "Calendar" the
                        ' constructor gets "Calendar", with "" it gets Name.
                        If Len(MyAdomdMember2.DisplayFolder) > 0 Then
                            MyHierarchy = New Connectors.Olap.Hierarchy(MyDimension, MyAdomdMember2.DisplayFolder, MyAdomdMember2.UniqueName)
                        Else
                            MyHierarchy = New Connectors.Olap.Hierarchy(MyDimension, MyAdomdMember2.Name, MyAdomdMember2.UniqueName)
                        End If

                        ' These direct assignments run first, so any matching schema property
                        ' found in the loop below, such as DEFAULT_MEMBER, overwrites them.
                        MyHierarchy.Name = MyAdomdMember2.Name
                        MyHierarchy.UniqueName = MyAdomdMember2.UniqueName
                        MyHierarchy.Description = MyAdomdMember2.Description
                        MyHierarchy.DefaultMember = MyAdomdMember2.DefaultMember

                        ' A missing or empty property collection leaves the hierarchy with only
                        ' the values set above.
                        If Not MyAdomdMember2.Properties Is Nothing Then
                            If MyAdomdMember2.Properties.Count > 0 Then
                                MyPropertyEnumerator = MyAdomdMember2.Properties.GetEnumerator
                                Do While MyPropertyEnumerator.MoveNext
                                    MyAdomdProperty = MyPropertyEnumerator.Current
                                    MyPropertyName = MyAdomdProperty.Name

                                    ' The property name is compared with the text of each
                                    ' HierarchyPropertyEnum member, so only names spelled exactly
                                    ' like a member are picked up, and unknown names fall through
                                    ' with no effect.
                                    Select Case MyPropertyName
                                        Case HierarchyPropertyEnum.HIERARCHY_CAPTION.ToString
                                            ' Each branch reads the value again by its literal
                                            ' name rather than through the enumerator's current
                                            ' item, and a DBNull value leaves the field at
                                            ' whatever it already held.
                                            If Not IsDBNull(MyAdomdMember2.Properties("HIERARCHY_CAPTION").Value) Then
                                                MyHierarchy.Caption = CStr(MyAdomdMember2.Properties("HIERARCHY_CAPTION").Value)
                                            End If
                                        Case HierarchyPropertyEnum.DIMENSION_TYPE.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("DIMENSION_TYPE").Value) Then
                                                ' The value is converted to Integer and then cast to
                                                ' DimensionTypeEnum, so a number with no matching
                                                ' enum member is still stored as that number.
                                                MyHierarchy.DimensionType = CType(CInt(MyAdomdMember2.Properties("DIMENSION_TYPE").Value), DimensionTypeEnum)
                                            End If
                                        Case HierarchyPropertyEnum.HIERARCHY_CARDINALITY.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("HIERARCHY_CARDINALITY").Value) Then
                                                MyHierarchy.Cardinality = CInt(MyAdomdMember2.Properties("HIERARCHY_CARDINALITY").Value)
                                            End If
                                        Case HierarchyPropertyEnum.DEFAULT_MEMBER.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("DEFAULT_MEMBER").Value) Then
                                                ' Overrides the DefaultMember copied from the
                                                ' hierarchy object above whenever the server
                                                ' supplies a non-null value.
                                                MyHierarchy.DefaultMember = CStr(MyAdomdMember2.Properties("DEFAULT_MEMBER").Value)
                                            End If
                                        Case HierarchyPropertyEnum.ALL_MEMBER.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("ALL_MEMBER").Value) Then
                                                MyHierarchy.AllMember = CStr(MyAdomdMember2.Properties("ALL_MEMBER").Value)
                                            End If
                                        ' DESCRIPTION is matched here but left unchanged, so the
                                        ' Description copied earlier stays in place.
                                        Case HierarchyPropertyEnum.DESCRIPTION.ToString
                                        Case HierarchyPropertyEnum.STRUCTURE.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("STRUCTURE").Value) Then
                                                MyHierarchy.Structure = CInt(MyAdomdMember2.Properties("STRUCTURE").Value)
                                            End If
                                        Case HierarchyPropertyEnum.IS_VIRTUAL.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("IS_VIRTUAL").Value) Then
                                                MyHierarchy.IsVirtual = CBool(MyAdomdMember2.Properties("IS_VIRTUAL").Value)
                                            End If
                                        Case HierarchyPropertyEnum.IS_READWRITE.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("IS_READWRITE").Value) Then
                                                MyHierarchy.IsReadWrite = CBool(MyAdomdMember2.Properties("IS_READWRITE").Value)
                                            End If
                                        Case HierarchyPropertyEnum.DIMENSION_IS_VISIBLE.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("DIMENSION_IS_VISIBLE").Value) Then
                                                MyHierarchy.DimensionIsVisible = CBool(MyAdomdMember2.Properties("DIMENSION_IS_VISIBLE").Value)
                                            End If
                                        Case HierarchyPropertyEnum.HIERARCHY_ORDINAL.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("HIERARCHY_ORDINAL").Value) Then
                                                MyHierarchy.Ordinal = CInt(MyAdomdMember2.Properties("HIERARCHY_ORDINAL").Value)
                                            End If
                                        Case HierarchyPropertyEnum.DIMENSION_IS_SHARED.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("DIMENSION_IS_SHARED").Value) Then
                                                MyHierarchy.DimensionIsShared = CBool(MyAdomdMember2.Properties("DIMENSION_IS_SHARED").Value)
                                            End If
                                        ' These two names are matched and leave the hierarchy
                                        ' unchanged.
                                        Case HierarchyPropertyEnum.HIEARARCHY_IS_VISIBLE.ToString
                                        Case HierarchyPropertyEnum.HIERARCHY_ORIGIN.ToString
                                        Case HierarchyPropertyEnum.HIERARCHY_DISPLAY_FOLDER.ToString
                                            If Not IsDBNull(MyAdomdMember2.Properties("HIERARCHY_DISPLAY_FOLDER").Value) Then
                                                ' This can replace the DisplayFolder value, but the
                                                ' constructor argument chosen above has already been
                                                ' fixed from the object's DisplayFolder.
                                                MyHierarchy.DisplayFolder = CStr(MyAdomdMember2.Properties("HIERARCHY_DISPLAY_FOLDER").Value)
                                            End If
                                    End Select

                                Loop
                            End If
                        End If

                        ' Levels are filled before the hierarchy is added, so the dimension never
                        ' holds a hierarchy whose levels are still missing.
                        ExtractLevels(MyAdomdMember2, MyHierarchy)
                        MyDimension.Hierarchies.Add(MyHierarchy)
                    Loop

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the levels of one hierarchy in server order and appends them to MyHierarchy.Levels.
    ''' </summary>
    Friend Sub ExtractLevels(ByRef MyAdomdObject As Microsoft.AnalysisServices.AdomdClient.Hierarchy, ByRef MyHierarchy As Connectors.Olap.Hierarchy)

        Dim MyAdomdLevel As Microsoft.AnalysisServices.AdomdClient.Level
        Dim MyLevelProperties As LevelProperties
        Dim MyLevel As Connectors.Olap.Level
        Dim MyLevelProperty As LevelProperty
        Dim MyAdomdProperty As Microsoft.AnalysisServices.AdomdClient.LevelProperty
        Dim MyAdomdLevelEnumerator As Microsoft.AnalysisServices.AdomdClient.LevelCollection.Enumerator
        Dim MyPropertyEnumerator As Microsoft.AnalysisServices.AdomdClient.LevelPropertyCollection.Enumerator


        ' As with the dimension, the server hierarchy is stored even when it is Nothing, and in
        ' that case no levels are added.
        MyHierarchy.ServerHierarchy = MyAdomdObject
        If Not MyAdomdObject Is Nothing Then
            If Not MyAdomdObject.Levels Is Nothing Then

                ' Create all Level for all Cubes
                If MyAdomdObject.Levels.Count > 0 Then
                    MyAdomdLevelEnumerator = MyAdomdObject.Levels.GetEnumerator
                    Do While MyAdomdLevelEnumerator.MoveNext
                        MyAdomdLevel = MyAdomdLevelEnumerator.Current
                        ' The new level is tied to its parent hierarchy through the constructor
                        ' before any of its fields are set.
                        MyLevel = New Connectors.Olap.Level(MyHierarchy)

                        ' Keeps the server level so that later code can reach it through
                        ' ServerLevel.
                        MyLevel.ServerLevel = MyAdomdLevel
                        MyLevel.Name = MyAdomdLevel.Name
                        MyLevel.Description = MyAdomdLevel.Description
                        MyLevel.UniqueName = MyAdomdLevel.UniqueName
                        MyLevel.Caption = MyAdomdLevel.Caption

                        ' Depth is the server's LevelNumber, so a hierarchy with an All level and
                        ' two more levels would give depths 0, 1 and 2.
                        MyLevel.OlapProperties.SetProperty("Depth", GetType(Integer), MyAdomdLevel.LevelNumber)
                        MyLevel.OlapProperties.SetProperty("LevelType", GetType(Integer), CInt(MyAdomdLevel.LevelType))
                        MyLevel.OlapProperties.SetProperty("MemberCount", GetType(Integer), MyAdomdLevel.MemberCount)
                        ' SubType is filled from the same LevelType value as the LevelType entry,
                        ' so the two entries always start out equal.
                        MyLevel.OlapProperties.SetProperty("SubType", GetType(Integer), CInt(MyAdomdLevel.LevelType))

                        ' A fresh list is made for each level, so levels never share property
                        ' entries.
                        MyLevelProperties = New LevelProperties
                        If Not MyAdomdLevel.LevelProperties Is Nothing Then
                            If MyAdomdLevel.LevelProperties.Count > 0 Then

                                ' Founds all properties. 
                                MyPropertyEnumerator = MyAdomdLevel.LevelProperties.GetEnumerator
                                Do While MyPropertyEnumerator.MoveNext
                                    MyAdomdProperty = MyPropertyEnumerator.Current
                                    ' Each entry is linked back to its owning level and keeps only
                                    ' the name, description, caption and unique name from the
                                    ' server property.
                                    MyLevelProperty = New LevelProperty(MyLevel)

                                    MyLevelProperty.Name = MyAdomdProperty.Name
                                    MyLevelProperty.Description = MyAdomdProperty.Description
                                    MyLevelProperty.Caption = MyAdomdProperty.Caption
                                    MyLevelProperty.UniqueName = MyAdomdProperty.UniqueName
                                    MyLevelProperties.Add(MyLevelProperty)
                                Loop

                            End If
                        End If

                        ' The list is stored even when it is empty, so this property is always
                        ' present on a level built here.
                        MyLevel.OlapProperties.SetProperty("LevelProperties", GetType(LevelProperties), MyLevelProperties)
                        ' The level is added to the hierarchy before any measure extraction, so
                        ' ExtractMeasures receives a level that is already attached.
                        MyHierarchy.Levels.Add(MyLevel)

                        ' ExtractMeasures is called only for levels whose IsMeasureLevel is True,
                        ' and all other levels end here.
                        If MyLevel.IsMeasureLevel Then
                            ExtractMeasures(MyLevel)
                        End If
                    Loop
                End If

            End If
        End If

    End Sub

End Class
