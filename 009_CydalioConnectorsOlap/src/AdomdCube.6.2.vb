' Copies metadata from ADOMD.NET hierarchy and level objects into the connector's own Hierarchy
' and Level objects. The hierarchy overload copies the basic fields and then scans the hierarchy's
' property collection, reading each recognised property through a fixed column key. If the target
' hierarchy has no levels yet, it hands off to ExtractLevels and stops. Otherwise it walks the
' ADOMD levels, reuses matching levels by name or adds new ones, and fills each through the level
' overload. The level overload records depth, level type and member count as extended properties
' and attaches a LevelProperties collection built from the ADOMD level properties.
Imports Cydalio.Core
Imports Cydalio.Common.ConnectorConstants

Partial Public Class AdomdCube
    Inherits Cube
#Region "Setting MyCubeType properties according to myAdomdcube"

    Friend Sub SetAdomdDefinition(ByRef myAdomdHierarchy As Microsoft.AnalysisServices.AdomdClient.Hierarchy, ByRef MyHierarchy As Hierarchy)
        Dim myProperty As Microsoft.AnalysisServices.AdomdClient.Property
        Dim myAdomdLevel As Microsoft.AnalysisServices.AdomdClient.Level
        Dim MyNewMember As Level
        Dim ch As String

        MyHierarchy.AdomdHierarchy = myAdomdHierarchy
        MyHierarchy.Description = myAdomdHierarchy.Description
        MyHierarchy.Name = myAdomdHierarchy.Name
        MyHierarchy.UniqueName = myAdomdHierarchy.UniqueName
        ' These direct assignments act as defaults. For example, DefaultMember set here is
        ' overwritten later by the DEFAULT_MEMBER property when that property is present and
        ' non-empty.
        MyHierarchy.DefaultMember = myAdomdHierarchy.DefaultMember

        If myAdomdHierarchy.Properties IsNot Nothing Then
            If myAdomdHierarchy.Properties.Count > 0 Then
                For Each myProperty In myAdomdHierarchy.Properties
                    ch = myProperty.Name
                    ' A branch is taken only when the property name equals the enum member's name
                    ' as text. The value is then read through a separate literal key, so both
                    ' names must line up for a field to be filled.
                    If ch = HierarchyPropertyEnum.HierarchyCaption.ToString Then
                        ' An empty value skips the assignment, which leaves whatever the target
                        ' field already held.
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("HIERARCHY_CAPTION").Value.ToString) Then
                            MyHierarchy.Caption = CStr(myAdomdHierarchy.Properties("HIERARCHY_CAPTION").Value)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.DimensionType.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("DIMENSION_TYPE").Value.ToString) Then
                            ' The raw value is cast straight to DimensionTypeEnum. A code with no
                            ' named member still converts and is stored as an unnamed enum value.
                            MyHierarchy.DimensionType = CType(myAdomdHierarchy.Properties("DIMENSION_TYPE").Value, DimensionTypeEnum)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.CardinalityName.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("HIERARCHY_CARDINALITY").Value.ToString) Then
                            ' CInt must be able to parse the stored value. A non-numeric string
                            ' raises InvalidCastException and aborts the whole fill.
                            MyHierarchy.Cardinality = CInt(myAdomdHierarchy.Properties("HIERARCHY_CARDINALITY").Value)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.DefaultMember.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("DEFAULT_MEMBER").Value.ToString) Then
                            MyHierarchy.DefaultMember = CStr(myAdomdHierarchy.Properties("DEFAULT_MEMBER").Value)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.AllMember.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("ALL_MEMBER").Value.ToString) Then
                            MyHierarchy.AllMember = CStr(myAdomdHierarchy.Properties("ALL_MEMBER").Value)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.Structure.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("STRUCTURE").Value.ToString) Then
                            MyHierarchy.Structure = CInt(myAdomdHierarchy.Properties("STRUCTURE").Value)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.IsVirtual.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("IS_VIRTUAL").Value.ToString) Then
                            MyHierarchy.IsVirtual = CBool(myAdomdHierarchy.Properties("IS_VIRTUAL").Value)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.IsReadWrite.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("IS_READWRITE").Value.ToString) Then
                            MyHierarchy.IsReadWrite = CBool(myAdomdHierarchy.Properties("IS_READWRITE").Value)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.DimensionIsVisible.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("DIMENSION_IS_VISIBLE").Value.ToString) Then
                            MyHierarchy.DimensionIsVisible = CBool(myAdomdHierarchy.Properties("DIMENSION_IS_VISIBLE").Value)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.HierarchyOrdinal.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("HIERARCHY_ORDINAL").Value.ToString) Then
                            MyHierarchy.Ordinal = CInt(myAdomdHierarchy.Properties("HIERARCHY_ORDINAL").Value)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.DimensionIsShared.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("DIMENSION_IS_SHARED").Value.ToString) Then
                            MyHierarchy.DimensionIsShared = CBool(myAdomdHierarchy.Properties("DIMENSION_IS_SHARED").Value)
                        End If
                    ElseIf ch = HierarchyPropertyEnum.DisplayFolder.ToString Then
                        If Not String.IsNullOrEmpty(myAdomdHierarchy.Properties("HIERARCHY_DISPLAY_FOLDER").Value.ToString) Then
                            MyHierarchy.DisplayFolder = CStr(myAdomdHierarchy.Properties("HIERARCHY_DISPLAY_FOLDER").Value)
                        End If
                    End If
                Next
            End If
        End If

        ' A hierarchy with no levels yet is populated entirely by ExtractLevels. The merge loop
        ' below runs only when levels already exist.
        If MyHierarchy.Levels.Count = 0 Then
            ExtractLevels(myAdomdHierarchy, MyHierarchy)
            Return
        End If

        If myAdomdHierarchy IsNot Nothing Then
            If myAdomdHierarchy.Levels Is Nothing Then Return
            If Not myAdomdHierarchy.Levels.Count > 0 Then Return
            For Each myAdomdLevel In myAdomdHierarchy.Levels
                ' Existing levels are matched by ADOMD level name. When the lookup yields Nothing,
                ' a new Level owned by MyHierarchy is added before it is filled, so repeated calls
                ' update matched levels instead of duplicating them.
                MyNewMember = CType(MyHierarchy.Levels(myAdomdLevel.Name), Level)
                If MyNewMember Is Nothing Then
                    MyNewMember = New Level(MyHierarchy)
                    MyHierarchy.Levels.Add(MyNewMember)
                End If
                ' The Level argument type selects the level overload below, not a recursive call
                ' to this one.
                SetAdomdDefinition(myAdomdLevel, MyNewMember)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills one Level from its ADOMD counterpart. This overload only adds entries to
    ''' ExtendedProperties and never removes existing ones.
    ''' </summary>
    Friend Sub SetAdomdDefinition(ByRef myAdomdLevel As Microsoft.AnalysisServices.AdomdClient.Level, ByRef MyLevelType As Level)
        Dim myLevelProperties As LevelProperties
        Dim MyNewLevelProperty As Cydalio.Core.LevelProperty
        Dim myAdomdLevelProperty As Microsoft.AnalysisServices.AdomdClient.LevelProperty

        MyLevelType.AdomdLevel = myAdomdLevel
        MyLevelType.Description = myAdomdLevel.Description
        MyLevelType.UniqueName = myAdomdLevel.UniqueName
        MyLevelType.Name = myAdomdLevel.Name
        MyLevelType.Caption = myAdomdLevel.Caption
        ' Depth holds the ADOMD LevelNumber, so the top level of the hierarchy carries LevelNumber
        ' as reported by the server.
        MyLevelType.ExtendedProperties.Add("Depth", GetType(Integer), myAdomdLevel.LevelNumber)
        Dim mynumber As Integer = 0
        ' The ADOMD LevelType is written here and again under SubType, so both keys always hold
        ' the same value.
        MyLevelType.ExtendedProperties.Add("LevelType", GetType(Integer), myAdomdLevel.LevelType)
        MyLevelType.ExtendedProperties.Add("MemberCount", GetType(Integer), myAdomdLevel.MemberCount)
        MyLevelType.ExtendedProperties.Add("SubType", GetType(Integer), myAdomdLevel.LevelType)

        ' A new collection is built on every call and attached at the end. When the level has no
        ' properties, an empty collection is still attached.
        myLevelProperties = New LevelProperties
        If myAdomdLevel.Properties IsNot Nothing Then
            If myAdomdLevel.Properties.Count > 0 Then
                For Each myAdomdLevelProperty In myAdomdLevel.Properties
                    ' Each property is created with the owning level passed in. Only its unique
                    ' name, caption and name are copied from the ADOMD property.
                    MyNewLevelProperty = New Cydalio.Core.LevelProperty(MyLevelType)
                    MyNewLevelProperty.UniqueName = myAdomdLevelProperty.UniqueName
                    MyNewLevelProperty.Caption = myAdomdLevelProperty.Caption
                    MyNewLevelProperty.Name = myAdomdLevelProperty.Name
                    myLevelProperties.Add(MyNewLevelProperty)
                Next
            End If
        End If

        ' The collection is stored with its declared type, so readers of the LevelProperties key
        ' get the typed collection.
        MyLevelType.ExtendedProperties.Add("LevelProperties", GetType(LevelProperties), myLevelProperties)
    End Sub
#End Region

End Class
