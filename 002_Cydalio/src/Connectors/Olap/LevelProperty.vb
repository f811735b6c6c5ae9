' A property of an OLAP level that keeps only a reference to its level. It reaches the hierarchy,
' dimension, cube, database and server through that level rather than storing them. IsVisible
' reads the "IsVisible" entry from OlapProperties and treats a missing entry as visible.
Imports System
Namespace Connectors.Olap
Public Class LevelProperty
    Inherits BaseObject
    Implements ILevelProperty

#Region "Members"
    Private mvarLevel As Level
#End Region

    ''' <summary>
    ''' Every navigation property reads through this level, so passing Nothing makes them throw a
    ''' NullReferenceException when read.
    ''' </summary>
    Public Sub New(ByRef MyLevel As Level)
        mvarLevel = MyLevel
    End Sub

#Region "Properties"
    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.LevelProperty
        End Get
    End Property

    ReadOnly Property Level() As Level Implements ILevelProperty.Level
        Get
            Return mvarLevel
        End Get
    End Property

    ReadOnly Property Hierarchy() As Hierarchy Implements ILevelProperty.Hierarchy
        Get
            Return Level.Hierarchy
        End Get
    End Property

    ReadOnly Property Dimension() As Dimension Implements ILevelProperty.Dimension
        Get
            Return Level.Dimension
        End Get
    End Property

    ReadOnly Property Cube() As Cube Implements ILevelProperty.Cube
        Get
            Return Level.Cube
        End Get
    End Property

    ReadOnly Property Database() As Database Implements ILevelProperty.Database
        Get
            Return Level.Database
        End Get
    End Property

    ReadOnly Property Server() As Server Implements ILevelProperty.Server
        Get
            Return Level.Server
        End Get
    End Property

    ReadOnly Property IsVisible() As Boolean Implements ILevelProperty.IsVisible
        Get
            Dim myReturn As Boolean = True
            Dim prop As OlapProperty = OlapProperties("IsVisible")
            ' A missing entry or a missing value leaves the default True. Otherwise CBool converts
            ' the value, so a stored False or 0 gives False.
            If Not prop Is Nothing AndAlso Not prop.Value Is Nothing Then
                myReturn = CBool(prop.Value)
            End If
            Return myReturn
        End Get
    End Property
#End Region

End Class
End Namespace
