' Each HierarchyGroup is a named group that belongs to one Dimension and holds its own list of
' hierarchies. Its Cube, Database and Server properties are not stored here; they are read through
' the owning dimension on every call. The hierarchy list is created only when it is first read.
' HierarchyGroups collects these groups by name.
Namespace Connectors.Olap
	Public Class HierarchyGroup
		Inherits BaseObject
		Implements IHierarchyGroup

#Region " Member Variables "

		Private mvarHierarchies As Hierarchies
		Private mvarDimension As Dimension

		Public Sub New(ByRef MyDimension As Dimension, ByVal MyName As String)
			' The dimension is set only here and is never replaced, so Cube, Database and Server
			' always follow this same dimension.
			mvarDimension = MyDimension
			Name = MyName
		End Sub

#End Region

#Region " Properties "

		Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
			Get
				Return ObjectTypeEnum.HierarchyGroup
			End Get
		End Property

		Public ReadOnly Property Cube() As Cube Implements IHierarchyGroup.Cube
			Get
				Return mvarDimension.Cube
			End Get
		End Property

		Public ReadOnly Property Database() As Database Implements IHierarchyGroup.Database
			Get
				Return mvarDimension.Database
			End Get
		End Property

		Public ReadOnly Property Dimension() As Dimension Implements IHierarchyGroup.Dimension
			Get
				Return mvarDimension
			End Get
		End Property

		Public ReadOnly Property Hierarchies() As Hierarchies
			Get
				' The list is created on first access and kept, so hierarchies added through this
				' property remain on the group.
				If mvarHierarchies Is Nothing Then
					mvarHierarchies = New Hierarchies
				End If

				Return mvarHierarchies
			End Get
		End Property

		Public ReadOnly Property Server() As Server Implements IHierarchyGroup.Server
			Get
				Return mvarDimension.Server
			End Get
		End Property
#End Region
	End Class
End Namespace
