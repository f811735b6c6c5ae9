' Copies metadata from ADOMD.NET client objects into this library's own Hierarchy and Level
' objects. The hierarchy overload copies the plain fields, then reads the server's named property
' collection into typed fields. It then either hands the level work to ExtractLevels, when the
' local hierarchy has no levels yet, or matches each server level to a local level by unique name
' and fills it through the level overload. The level overload copies plain fields and writes
' depth, type, member count and a freshly built LevelProperties collection into the level's
' OlapProperties bag.
Imports Cydalio.Common
Imports System.Runtime.CompilerServices

Partial Public Class AdomdCube
    Inherits Cube

    ''' <summary>
    ''' NoInlining stops the JIT from folding this method into its callers, so it always runs as its
    ''' own call frame.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Overloads Sub SetAdomdDefinition(ByRef myAdomdHierarchy As Microsoft.AnalysisServices.AdomdClient.Hierarchy, ByRef MyHierarchy As Hierarchy)
        Dim MyProperty As Microsoft.AnalysisServices.AdomdClient.Property
        Dim MyLevel As Microsoft.AnalysisServices.AdomdClient.Level
        Dim MyLevels As Level
        Dim myPropertyEnumerator As Microsoft.AnalysisServices.AdomdClient.PropertyCollection.Enumerator
        Dim StrPropertyName As String
        Dim myLevelEnumerator As Microsoft.AnalysisServices.AdomdClient.LevelCollection.Enumerator
        Dim blnHasProperties As Boolean, blnOk As Boolean

        ' The server object is kept on the local hierarchy as well as copied, so later code can
        ' reach the live ADOMD hierarchy.
        MyHierarchy.ServerHierarchy = myAdomdHierarchy
        MyHierarchy.Description = myAdomdHierarchy.Description
        MyHierarchy.UniqueName = myAdomdHierarchy.UniqueName
        MyHierarchy.Name = myAdomdHierarchy.Name
        ' This value is only a starting point; a non-DBNull DEFAULT_MEMBER entry in the property
        ' loop below overwrites it.
        MyHierarchy.DefaultMember = myAdomdHierarchy.DefaultMember

        ' AndAlso short-circuits, so Count is never read when the collection is Nothing, and an
        ' empty collection skips the loop entirely.
        blnHasProperties = myAdomdHierarchy.Properties IsNot Nothing AndAlso myAdomdHierarchy.Properties.Count > 0
        If blnHasProperties Then
            myPropertyEnumerator = myAdomdHierarchy.Properties.GetEnumerator()
            Do While myPropertyEnumerator.MoveNext()
                MyProperty = myPropertyEnumerator.Current
                StrPropertyName = MyProperty.Name
                ' Each case compares the server property's name with the enum member's name as
                ' text, so only names spelled exactly like an enum member are mapped. Any other
                ' name falls through and is ignored. Each branch reads the value again by name and
                ' skips DBNull, so the local field keeps its earlier value.
                Select Case StrPropertyName
                    Case HierarchyPropertyEnum.HIERARCHY_CAPTION.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("HIERARCHY_CAPTION").Value)
                        If blnOk Then
                            MyHierarchy.Caption = CStr(myAdomdHierarchy.Properties("HIERARCHY_CAPTION").Value)
                        End If
                    Case HierarchyPropertyEnum.DIMENSION_TYPE.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("DIMENSION_TYPE").Value)
                        If blnOk Then
                            ' The value goes through CInt and is then cast to DimensionTypeEnum.
                            ' An integer with no named enum member still converts, while a
                            ' non-numeric value makes CInt throw.
                            MyHierarchy.DimensionType = CType(CInt(myAdomdHierarchy.Properties("DIMENSION_TYPE").Value), DimensionTypeEnum)
                        End If
                    Case HierarchyPropertyEnum.HIERARCHY_CARDINALITY.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("HIERARCHY_CARDINALITY").Value)
                        If blnOk Then
                            MyHierarchy.Cardinality = CInt(myAdomdHierarchy.Properties("HIERARCHY_CARDINALITY").Value)
                        End If
                    Case HierarchyPropertyEnum.DEFAULT_MEMBER.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("DEFAULT_MEMBER").Value)
                        If blnOk Then
                            MyHierarchy.DefaultMember = CStr(myAdomdHierarchy.Properties("DEFAULT_MEMBER").Value)
                        End If
                    Case HierarchyPropertyEnum.ALL_MEMBER.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("ALL_MEMBER").Value)
                        If blnOk Then
                            MyHierarchy.AllMember = CStr(myAdomdHierarchy.Properties("ALL_MEMBER").Value)
                        End If
                    ' DESCRIPTION is matched but ignored here, because Description was already
                    ' copied from the object property above. The same holds for the two empty
                    ' cases further down.
                    Case HierarchyPropertyEnum.DESCRIPTION.ToString
                    Case HierarchyPropertyEnum.STRUCTURE.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("STRUCTURE").Value)
                        If blnOk Then
                            MyHierarchy.[Structure] = CInt(myAdomdHierarchy.Properties("STRUCTURE").Value)
                        End If
                    Case HierarchyPropertyEnum.IS_VIRTUAL.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("IS_VIRTUAL").Value)
                        If blnOk Then
                            MyHierarchy.IsVirtual = CBool(myAdomdHierarchy.Properties("IS_VIRTUAL").Value)
                        End If
                    Case HierarchyPropertyEnum.IS_READWRITE.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("IS_READWRITE").Value)
                        If blnOk Then
                            MyHierarchy.IsReadWrite = CBool(myAdomdHierarchy.Properties("IS_READWRITE").Value)
                        End If
                    Case HierarchyPropertyEnum.DIMENSION_IS_VISIBLE.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("DIMENSION_IS_VISIBLE").Value)
                        If blnOk Then
                            MyHierarchy.DimensionIsVisible = CBool(myAdomdHierarchy.Properties("DIMENSION_IS_VISIBLE").Value)
                        End If
                    Case HierarchyPropertyEnum.HIERARCHY_ORDINAL.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("HIERARCHY_ORDINAL").Value)
                        If blnOk Then
                            MyHierarchy.Ordinal = CInt(myAdomdHierarchy.Properties("HIERARCHY_ORDINAL").Value)
                        End If
                    Case HierarchyPropertyEnum.DIMENSION_IS_SHARED.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("DIMENSION_IS_SHARED").Value)
                        If blnOk Then
                            MyHierarchy.DimensionIsShared = CBool(myAdomdHierarchy.Properties("DIMENSION_IS_SHARED").Value)
                        End If
                    Case HierarchyPropertyEnum.HIEARARCHY_IS_VISIBLE.ToString
                    Case HierarchyPropertyEnum.HIERARCHY_ORIGIN.ToString
                    Case HierarchyPropertyEnum.HIERARCHY_DISPLAY_FOLDER.ToString
                        blnOk = Not IsDBNull(myAdomdHierarchy.Properties("HIERARCHY_DISPLAY_FOLDER").Value)
                        If blnOk Then
                            MyHierarchy.DisplayFolder = CStr(myAdomdHierarchy.Properties("HIERARCHY_DISPLAY_FOLDER").Value)
                        End If
                End Select
            Loop
        End If

        ' When the local hierarchy has no levels yet, building them is left entirely to
        ' ExtractLevels. The merge loop below is then skipped.
        If MyHierarchy.Levels.Count = 0 Then
            Call Me.ExtractLevels(myAdomdHierarchy, MyHierarchy)
            Exit Sub
        End If

        If myAdomdHierarchy Is Nothing Then
            Exit Sub
        End If

        ' A missing or empty server level collection ends the method and leaves the existing local
        ' levels unchanged.
        If myAdomdHierarchy.Levels Is Nothing Then Exit Sub
        If myAdomdHierarchy.Levels.Count <= 0 Then Exit Sub

        myLevelEnumerator = myAdomdHierarchy.Levels.GetEnumerator()
        Do While myLevelEnumerator.MoveNext()
            MyLevel = myLevelEnumerator.Current
            ' Levels are matched by unique name, so a server level already known locally is
            ' updated in place. For example, if the local hierarchy holds A and B and the server
            ' sends A, B and C, only C is created.
            MyLevels = CType(MyHierarchy.Levels(MyLevel.UniqueName), Level)
            If MyLevels Is Nothing Then
                ' A new level is bound to this hierarchy and added before its fields are filled.
                ' Its UniqueName is only set by the level overload that runs next.
                MyLevels = New Level(MyHierarchy)
                MyHierarchy.Levels.Add(MyLevels)
            End If
            ' MyLevel is an ADOMD Level, so overload resolution picks the level version of
            ' SetAdomdDefinition.
            Call Me.SetAdomdDefinition(MyLevel, MyLevels)
        Loop

    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Friend Overloads Sub SetAdomdDefinition(ByRef myAdomdLevel As Microsoft.AnalysisServices.AdomdClient.Level, ByRef MyLevelType As Level)
        Dim MyLevelProperty As Microsoft.AnalysisServices.AdomdClient.LevelProperty
        Dim MyLevelProperties As LevelProperties
        Dim MyLevelPropertyType As LevelProperty
        Dim myAdomdLevelPropertyEnumerator As Microsoft.AnalysisServices.AdomdClient.LevelPropertyCollection.Enumerator
        Dim blnOk As Boolean

        ' As with hierarchies, the live server level is kept for later access alongside the copied
        ' values.
        MyLevelType.ServerLevel = myAdomdLevel
        MyLevelType.Description = myAdomdLevel.Description
        MyLevelType.Name = myAdomdLevel.Name
        MyLevelType.UniqueName = myAdomdLevel.UniqueName
        MyLevelType.Caption = myAdomdLevel.Caption

        MyLevelType.OlapProperties.SetProperty("Depth", GetType(Integer), myAdomdLevel.LevelNumber)
        ' The server's level type enum is stored as an Int32 under both LevelType and SubType, so
        ' both keys always hold the same number. For example, a level type value of 1 is written
        ' to both keys as 1.
        MyLevelType.OlapProperties.SetProperty("LevelType", GetType(Integer), CType(myAdomdLevel.LevelType, Int32))
        MyLevelType.OlapProperties.SetProperty("MemberCount", GetType(Integer), myAdomdLevel.MemberCount)
        MyLevelType.OlapProperties.SetProperty("SubType", GetType(Integer), CType(myAdomdLevel.LevelType, Int32))

        ' A new collection is built on every call, so calling this twice replaces the stored level
        ' properties rather than appending to them.
        MyLevelProperties = New LevelProperties()
        blnOk = myAdomdLevel.LevelProperties IsNot Nothing AndAlso myAdomdLevel.LevelProperties.Count > 0
        If blnOk Then
            myAdomdLevelPropertyEnumerator = myAdomdLevel.LevelProperties.GetEnumerator()
            Do While myAdomdLevelPropertyEnumerator.MoveNext()
                MyLevelProperty = myAdomdLevelPropertyEnumerator.Current
                ' Each copied property is created with the owning level as its parent. Only the
                ' name, caption and unique name are carried over from the server.
                MyLevelPropertyType = New LevelProperty(MyLevelType)
                MyLevelPropertyType.Name = MyLevelProperty.Name
                MyLevelPropertyType.Caption = MyLevelProperty.Caption
                MyLevelPropertyType.UniqueName = MyLevelProperty.UniqueName
                Call MyLevelProperties.Add(MyLevelPropertyType)
            Loop
        End If

        ' This runs even when the server reported no level properties, so the key always exists
        ' afterwards, possibly holding an empty collection.
        MyLevelType.OlapProperties.SetProperty("LevelProperties", GetType(LevelProperties), MyLevelProperties)

    End Sub
End Class
