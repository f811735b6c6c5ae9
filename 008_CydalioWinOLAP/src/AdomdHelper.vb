' Translates an ADOMD client member into this connector's cube model by finding the Level in the
' given Cube whose unique name matches the member's LevelName, and each method starts with that
' lookup. GetMember builds a new connector Member from the result. The other methods return the
' level itself, its hierarchy or dimension, or one of their names. The methods share no state and
' can be called in any order. A failed lookup gives Nothing from the object-returning methods and
' an empty string from the string-returning ones, and no method assigns to its ByRef parameters,
' so callers' references stay as they were.
Imports Cydalio.Connectors.Olap
Imports COMO = Microsoft.AnalysisServices.AdomdClient
Public Class AdomdHelper
    ''' <summary>
    ''' Returns Nothing when the member's level is not in MyCube, so no connector Member is built
    ''' for members outside the cube model.
    ''' </summary>
    Public Shared Function GetMember(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As Cydalio.Connectors.Olap.Member
        Dim MyLevel As Level
        Dim ParentMember As Member = Nothing
        Dim IsDefWadomdCube As Boolean
        MyLevel = MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
        ' This flag first records whether the level was found, and is later reused to hold whether
        ' the member is its hierarchy's default.
        IsDefWadomdCube = Not MyLevel Is Nothing
        If IsDefWadomdCube Then
            ParentMember = New Member(MyLevel)
            ParentMember.ServerMember = MyAdomdMember
            ParentMember.Name = MyAdomdMember.Name
            ParentMember.UniqueName = MyAdomdMember.UniqueName
            ParentMember.Caption = MyAdomdMember.Caption
            ' CInt narrows the server's child count to Integer and throws OverflowException if the
            ' count is beyond Integer range.
            ParentMember.OlapProperties.SetProperty("ChildCount", GetType(Integer), CInt(MyAdomdMember.ChildCount))
            ' The default test compares the member's unique name with the hierarchy's
            ' DefaultMember string. For example, a member "[Date].[All]" in a hierarchy whose
            ' DefaultMember is "[Date].[All]" gets IsDefault True, and any other member gets
            ' False.
            IsDefWadomdCube = ParentMember.UniqueName = MyLevel.Hierarchy.DefaultMember
            If IsDefWadomdCube Then
                ParentMember.OlapProperties.SetProperty("IsDefault", GetType(Boolean), True)
            Else
                ParentMember.OlapProperties.SetProperty("IsDefault", GetType(Boolean), False)
            End If
        End If
        Return ParentMember
    End Function
    ''' <summary>
    ''' Gives the hierarchy of the member's level, or Nothing when the level is not found.
    ''' </summary>
    Public Shared Function GetParentHeirarchy(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As Cydalio.Connectors.Olap.Hierarchy
        Dim MyLevel As Level
        MyLevel = Nothing
        MyLevel = MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
        Dim isMyLevelNothing As Boolean = MyLevel Is Nothing
        If Not isMyLevelNothing Then Return MyLevel.Hierarchy
        Return Nothing
    End Function
    ''' <summary>
    ''' Gives the dimension of the member's level, or Nothing when the level is not found.
    ''' </summary>
    Public Shared Function GetParentDimension(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As Cydalio.Connectors.Olap.Dimension
        Dim MyLevel As Level
        MyLevel = Nothing
        MyLevel = MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
        Dim isPMyLevelNothing As Boolean = MyLevel Is Nothing
        If Not isPMyLevelNothing Then Return MyLevel.Dimension
        Return Nothing
    End Function
    Public Shared Function GetParentLevel(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As Cydalio.Connectors.Olap.Level
        ' Unlike its siblings, this passes the lookup result through unchecked, so callers get
        ' Nothing when the level is missing.
        Return MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
    End Function
    ''' <summary>
    ''' An empty string stands for both a missing level and a level without a hierarchy, so callers
    ''' cannot tell the two cases apart.
    ''' </summary>
    Public Shared Function GetParentHeirarchyUniqueName(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As String
        Dim MyLevel As Level
        Dim isPMyLevelNothing As Boolean
        MyLevel = Nothing
        MyLevel = MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
        isPMyLevelNothing = MyLevel Is Nothing
        If Not isPMyLevelNothing Then
            isPMyLevelNothing = MyLevel.Hierarchy Is Nothing
            If Not isPMyLevelNothing Then
                Return MyLevel.Hierarchy.UniqueName
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Uses the same lookup and fallbacks as the unique-name variant, but returns the hierarchy's
    ''' Name.
    ''' </summary>
    Public Shared Function GetParentHeirarchyName(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As String
        Dim MyLevel As Level
        Dim isPMyLevelNothing As Boolean
        MyLevel = Nothing
        MyLevel = MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
        isPMyLevelNothing = MyLevel Is Nothing
        If Not isPMyLevelNothing Then
            isPMyLevelNothing = MyLevel.Hierarchy Is Nothing
            If Not isPMyLevelNothing Then
                Return MyLevel.Hierarchy.Name
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function
    Public Shared Function GetParentHeirarchyCaption(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As String
        Dim MyLevel As Level
        Dim isPMyLevelNothing As Boolean
        MyLevel = Nothing
        MyLevel = MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
        isPMyLevelNothing = MyLevel Is Nothing
        If Not isPMyLevelNothing Then
            isPMyLevelNothing = MyLevel.Hierarchy Is Nothing
            If Not isPMyLevelNothing Then
                ' In VB a Nothing caption also compares equal to "", so both an empty and a
                ' missing caption fall back to the hierarchy Name.
                isPMyLevelNothing = MyLevel.Hierarchy.Caption = ""
                If Not isPMyLevelNothing Then
                    Return MyLevel.Hierarchy.Caption
                Else
                    Return MyLevel.Hierarchy.Name
                End If
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function
    Public Shared Function GetParentDimensionUniqueName(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As String
        Dim mymlvl As Level
        Dim IsMyLevelNothing As Boolean
        mymlvl = Nothing
        mymlvl = MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
        IsMyLevelNothing = mymlvl Is Nothing
        If Not IsMyLevelNothing Then
            ' The hierarchy must exist even though only the dimension is read, so a level with a
            ' dimension but no hierarchy still yields an empty string.
            IsMyLevelNothing = mymlvl.Hierarchy Is Nothing
            If Not IsMyLevelNothing Then
                IsMyLevelNothing = mymlvl.Dimension Is Nothing
                If Not IsMyLevelNothing Then
                    Return mymlvl.Dimension.UniqueName
                Else
                    Return String.Empty
                End If
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Makes the same three checks as GetParentDimensionUniqueName and returns the dimension's
    ''' Name.
    ''' </summary>
    Public Shared Function GetParentDimensionName(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As String
        Dim mymlvl As Level
        Dim IsMyLevelNothing As Boolean
        mymlvl = Nothing
        mymlvl = MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
        IsMyLevelNothing = mymlvl Is Nothing
        If Not IsMyLevelNothing Then
            IsMyLevelNothing = mymlvl.Hierarchy Is Nothing
            If Not IsMyLevelNothing Then
                IsMyLevelNothing = mymlvl.Dimension Is Nothing
                If Not IsMyLevelNothing Then
                    Return mymlvl.Dimension.Name
                Else
                    Return String.Empty
                End If
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Returns the found level's UniqueName, or an empty string when the level is missing.
    ''' </summary>
    Public Shared Function GetParentLevelUniqueName(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As String
        Dim mymlvl As Level
        Dim IsMyLevelNothing As Boolean
        mymlvl = Nothing
        mymlvl = MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
        IsMyLevelNothing = mymlvl Is Nothing
        If Not IsMyLevelNothing Then
            Return mymlvl.UniqueName
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Returns the level's Caption as stored, with no fallback to the name as the hierarchy caption
    ''' has, and "" when the level is missing.
    ''' </summary>
    Public Shared Function GetParentLevelCaption(ByRef MyCube As Cube, ByRef MyAdomdMember As COMO.Member) As String
        Dim mymlvl As Level
        Dim IsMyLevelNothing As Boolean
        mymlvl = Nothing
        mymlvl = MyCube.LevelFromUniqueName(MyAdomdMember.LevelName)
        IsMyLevelNothing = mymlvl Is Nothing
        If Not IsMyLevelNothing Then
            Return mymlvl.Caption
        Else
            Return ""
        End If
    End Function
End Class
