' Represents a display folder inside an OLAP measure group, and the only thing it stores is a
' reference to that group. Every navigation property goes through the group's Level to reach the
' server, database, cube, dimension and hierarchy, so the folder keeps no copies of them and
' returns whatever the group reports at call time. Its measure list is built on first access.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Strings.GuidHelper

Namespace Connectors.Olap
Public Class MeasureDisplayFolder
    Inherits BaseObject
    Implements IMeasureDisplayFolder

    ''' <summary>
    ''' Set once by the constructor, and every property below depends on it, including Level and,
    ''' through Level, the other ancestors.
    ''' </summary>
    Private mvarMeasureGroup As MeasureGroup

    Private mvarMeasures As Measures

    Public Sub New(ByRef MyMeasureGroup As MeasureGroup)
        mvarMeasureGroup = MyMeasureGroup
    End Sub


#Region "Property"
    Public Overrides ReadOnly Property ObjectType As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.MeasureDisplayFolder
        End Get
    End Property

    Public ReadOnly Property Cube As Cube Implements IMeasureDisplayFolder.Cube
        Get
            Return Me.Level.Cube
        End Get
    End Property


    Public ReadOnly Property Database As Database Implements IMeasureDisplayFolder.Database
        Get
            Return Me.Level.Database
        End Get
    End Property


    Public ReadOnly Property Dimension As Dimension Implements IMeasureDisplayFolder.Dimension
        Get
            Return Me.Level.Dimension
        End Get
    End Property


    Public ReadOnly Property Hierarchy As Hierarchy Implements IMeasureDisplayFolder.Hierarchy
        Get
            Return Me.Level.Hierarchy
        End Get
    End Property


    Public ReadOnly Property Level As Level Implements IMeasureDisplayFolder.Level
        Get
            ' This is the single link to the ancestor chain: Cube, Database, Dimension, Hierarchy
            ' and Server all read their value from this Level.
            Return mvarMeasureGroup.Level
        End Get
    End Property


    Public ReadOnly Property MeasureGroup As MeasureGroup Implements IMeasureDisplayFolder.MeasureGroup
        Get
            Return mvarMeasureGroup
        End Get
    End Property

    Public ReadOnly Property Measures As Measures Implements IMeasureDisplayFolder.Measures
        Get
            ' Created on the first read and reused after that, so repeated calls return the same
            ' instance; it is built from the owning measure group, not from this folder.
            If mvarMeasures Is Nothing Then
                mvarMeasures = New Measures(mvarMeasureGroup)
            End If

            Return mvarMeasures
        End Get
    End Property

    Public ReadOnly Property Server As Server Implements IMeasureDisplayFolder.Server
        Get
            Return Me.Level.Server
        End Get
    End Property

#End Region

#Region "Function"

#End Region

#Region "Sub"

#End Region

End Class
End Namespace
