' Represents a hierarchy member chosen for segmentation, bound to an OLAP Level through which its
' cube, database, dimension, hierarchy and server are read. The class derives readable and unique
' hierarchy names, copies itself or converts into an SAFilterMember that keeps the same level and
' names, and extends a SegmentationLevel with every level lying below this member's level. The
' pass-through properties read through Level directly, so Level has to be set before they are
' used.
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation

Public Class SAMember
    Inherits BaseObject
    Implements ISAMember
'=====================================member================================
    Private mvarLevel As Level
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The copy carries the level and the Caption, Name and UniqueName values; other state held by
    ''' the base object is not copied here.
    ''' </summary>
    Public Function Clone() As SAMember
        Dim theSAMember As SAMember
        theSAMember = New SAMember()
        theSAMember.mvarLevel = Me.mvarLevel
        theSAMember.Caption = Me.Caption
        theSAMember.Name = Me.Name
        theSAMember.UniqueName = Me.UniqueName
        Return theSAMember
    End Function
    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get

        End Get
    End Property
    ''' <summary>
    ''' This and the following pass-through properties fail if Level is Nothing, unlike
    ''' HierarchyName and HierarchyUniqueName, which return an empty string instead.
    ''' </summary>
    Public ReadOnly Property Cube() As Cube Implements ISAMember.Cube
        Get
            Cube = Me.Level.Cube
        End Get
    End Property

    Public ReadOnly Property Database() As Database Implements ISAMember.Database
        Get
            Database = Me.Level.Database
        End Get
    End Property

    Public ReadOnly Property Dimension() As Dimension Implements ISAMember.Dimension
        Get
            Dimension = Me.Level.Dimension
        End Get
    End Property

    Public ReadOnly Property Hierarchy() As Hierarchy Implements ISAMember.Hierarchy
        Get
            Hierarchy = Me.Level.Hierarchy
        End Get
    End Property

    Public Property Level() As Level Implements ISAMember.Level
        Get
            Level = mvarLevel
        End Get
        Set(ByVal Value As Level)
            mvarLevel = Value
        End Set
    End Property
    Public ReadOnly Property Server() As Server Implements ISAMember.Server
        Get
            Server = Me.Level.Server
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string when no level is set. When the hierarchy's Name equals its
    ''' UniqueName, a non-empty Caption is preferred, otherwise the Name with its brackets removed.
    ''' In any other case the UniqueName loses its brackets, e.g. "[Time].[Fiscal]" becomes
    ''' "Time.Fiscal".
    ''' </summary>
    Public ReadOnly Property HierarchyName() As String
        Get
            Dim theHierarchyName As String

            Dim blnIsSelf As Boolean
            Dim blnNotEmptyParent As Boolean
            theHierarchyName = String.Empty
            blnIsSelf = mvarLevel Is Nothing
            If blnIsSelf Then
                HierarchyName = theHierarchyName
            Else
                blnIsSelf = mvarLevel.Hierarchy.Name.Equals(mvarLevel.Hierarchy.UniqueName)
                If blnIsSelf Then
                    blnNotEmptyParent = Not mvarLevel.Hierarchy.Caption.Equals("")
                    If blnNotEmptyParent Then
                        theHierarchyName = mvarLevel.Hierarchy.Caption
                    Else
                        theHierarchyName = Replace(mvarLevel.Hierarchy.Name, "[", "")
                        theHierarchyName = Replace(theHierarchyName, "]", "")
                    End If
                Else
                    theHierarchyName = Replace(mvarLevel.Hierarchy.UniqueName, "[", "")
                    theHierarchyName = Replace(theHierarchyName, "]", "")
                End If
                HierarchyName = theHierarchyName
            End If

        End Get
    End Property

    ''' <summary>
    ''' Guards both the level and its hierarchy, so a level without a hierarchy yields an empty
    ''' string rather than an error.
    ''' </summary>
    Public ReadOnly Property HierarchyUniqueName() As String
        Get
            Dim blnIsEmpty As Boolean
            blnIsEmpty = Me.Level Is Nothing
            If blnIsEmpty Then
                HierarchyUniqueName = String.Empty
            Else
                blnIsEmpty = Me.Level.Hierarchy Is Nothing
                If blnIsEmpty Then
                    HierarchyUniqueName = String.Empty
                Else
                    HierarchyUniqueName = Me.Level.Hierarchy.UniqueName
                End If
            End If

        End Get
    End Property
    ''' <summary>
    ''' The level goes both into the constructor and onto the Level property, so the filter member
    ''' ends up holding this member's level either way.
    ''' </summary>
    Public Function GetSAFilterMember() As SAFilterMember
        Dim theSAFilterMember As SAFilterMember
        theSAFilterMember = New SAFilterMember(mvarLevel)
        theSAFilterMember.Level = mvarLevel
        theSAFilterMember.Caption = Me.Caption
        theSAFilterMember.Name = Me.Name
        theSAFilterMember.UniqueName = Me.UniqueName
        Return theSAFilterMember
    End Function
    ''' <summary>
    ''' Appends one SADescendantLevel for each level after this member's level in its hierarchy,
    ''' e.g. levels Year, Quarter, Month with the member at Quarter adds only Month, and at Month
    ''' adds none. It returns without changes if the descendant list is missing, no level is set,
    ''' the level is a measure level, or the level is not found in its hierarchy. Existing entries
    ''' are not checked, so a repeated call appends the same levels again.
    ''' </summary>
    Public Sub AddSALevels(ByRef MySALevel As SegmentationLevel)
        Dim lngIndex As Integer
        Dim lngUpper As Integer
        Dim lngIndex1 As Integer
        Dim blnIsParent As Boolean
        Dim isEmptyParent As Boolean
        Dim theSADescendantLevel As SADescendantLevel
        isEmptyParent = MySALevel.SADescendantLevels Is Nothing
        If isEmptyParent Then
            Exit Sub
        End If
        isEmptyParent = Me.Level Is Nothing
        If isEmptyParent Then
            Exit Sub
        End If
        isEmptyParent = Me.Level.IsMeasureLevel
        If isEmptyParent Then
            Exit Sub
        End If
        blnIsParent = False
        lngUpper = Me.Level.Hierarchy.Levels.Count - 1
        For lngIndex = 0 To lngUpper
            ' Levels are matched by unique name; Exit For leaves lngIndex on the matched position,
            ' which the loop below starts after.
            isEmptyParent = Me.Level.Hierarchy.Levels.Item(lngIndex).UniqueName.Equals(Me.Level.UniqueName)
            If isEmptyParent Then
                blnIsParent = True
                Exit For
            End If
        Next lngIndex
        isEmptyParent = Not blnIsParent
        If isEmptyParent Then
            Exit Sub
        End If
        '-------------Add all children(and grandchildren) as descedants----------
        isEmptyParent = (lngIndex + 1) <= (Me.Level.Hierarchy.Levels.Count - 1)
        If isEmptyParent Then
            For lngIndex1 = lngIndex + 1 To Me.Level.Hierarchy.Levels.Count - 1
                ' Each new descendant is created with the target SegmentationLevel as its owner
                ' before being added to that level's list.
                theSADescendantLevel = New SADescendantLevel(MySALevel)
                theSADescendantLevel.Level = Me.Level.Hierarchy.Levels.Item(lngIndex1)
                MySALevel.SADescendantLevels.Add(theSADescendantLevel)
            Next lngIndex1
        End If

    End Sub

End Class
End Namespace
