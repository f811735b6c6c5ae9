' Represents one OLAP member that belongs to a level. The cube, database, dimension, hierarchy,
' server, depth and level name are all read through that level. Flags and counts are read from
' named entries in the inherited OlapProperties store, and each falls back to a default when its
' entry is missing or its value is null. SetToolTip assembles a markup summary of these values
' once and saves it back into the same store.
Option Explicit On
Option Strict On


Imports Cydalio.Connectors.Olap


Namespace Connectors.Olap
	Public Class Member
		Inherits Cydalio.Connectors.Olap.BaseObject
		Implements IMember

		''' <summary>
		''' The level passed to the constructor. Every navigation property dereferences it, so a
		''' member built without a level throws a NullReferenceException from Cube, Database,
		''' Dimension, Hierarchy, LevelDepth, LevelName, Server and SetToolTip.
		''' </summary>
		Private mvarLevel As Level
		Private mvarParent As Member

		Public Sub New(Optional ByRef MyLevel As Level = Nothing)
			mvarLevel = MyLevel
		End Sub

#Region "Properties"

		Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
			Get
				Return ObjectTypeEnum.Member
			End Get
		End Property
		''' <summary>
		''' Looks up the "ChildCount" entry and converts its value. A missing entry or a null value
		''' yields 0, so a stored value of 5 returns 5 and an absent one returns 0. SetToolTip shows
		''' this number in its Children row.
		''' </summary>
		Public ReadOnly Property ChildCount() As Long
			Get
				Dim myProperty As OlapProperty
				Dim myResult As Boolean
				myProperty = CType(OlapProperties.Item("ChildCount"), OlapProperty)
				'Has ChildCount property
				myResult = myProperty Is Nothing = False AndAlso myProperty.Value Is Nothing = False
				If myResult = True Then
					Return CType(myProperty.Value, Integer)
				Else
					Return CLng(0)
				End If

			End Get
		End Property
		Public ReadOnly Property Cube() As Cube
			Get
				Return CType(Me.Level.Cube, Cube)
			End Get
		End Property

		''' <summary>
		''' Returns String.Empty rather than Nothing when no "Expression" value is stored, so
		''' callers can concatenate the result without a null check.
		''' </summary>
		Public ReadOnly Property Expression() As String
			Get
				Dim myProperty As OlapProperty
				Dim myResult As Boolean

				'Check if custom attribute
				myProperty = CType(OlapProperties.Item("Expression"), OlapProperty)
				myResult = myProperty Is Nothing = False AndAlso myProperty.Value Is Nothing = False
				If myResult = True Then
					Return CType(myProperty.Value, String)
				End If
				Return String.Empty
			End Get
		End Property

		''' <summary>
		''' This collection is created with the parameterless constructor, so unlike
		''' MemberProperties it is not bound to the member. Both this getter and
		''' AddCustomMemberProperty create it lazily, and whichever runs first creates the single
		''' instance the other then reuses.
		''' </summary>
		Private mvarCustomMemberProperties As MemberProperties
		Public ReadOnly Property CustomMemberProperties() As MemberProperties
			Get
				If mvarCustomMemberProperties Is Nothing Then mvarCustomMemberProperties = New MemberProperties
				Return mvarCustomMemberProperties
			End Get
		End Property

		Public ReadOnly Property Database() As Database
			Get
				Return CType(Me.Level.Database, Database)
			End Get
		End Property
		Public ReadOnly Property Dimension() As Dimension
			Get
				Return CType(Me.Level.Dimension, Dimension)
			End Get
		End Property
		''' <summary>
		''' Reads the "DrilledDown" entry and returns False when the entry or its value is missing.
		''' A stored value of True returns True.
		''' </summary>
		Public ReadOnly Property DrilledDown() As Boolean
			Get
				'If custom property exists get its value 
				Dim myProperty As OlapProperty
				Dim myResult As Boolean
				myProperty = CType(OlapProperties.Item("DrilledDown"), OlapProperty)
				myResult = myProperty Is Nothing = False AndAlso myProperty.Value Is Nothing = False
				If myResult = True Then
					Return CType(myProperty.Value, Boolean)
				Else
					Return False
				End If
			End Get
		End Property
		Public Function GetChildrenByFilter(ByRef MySearchConditions As Cydalio.Connectors.Olap.SearchConditions, Optional ByVal MyInludeMemberProperties As Boolean = True) As Members Implements IMember.GetChildrenByFilter
			Return Nothing
		End Function

		Public ReadOnly Property Hierarchy() As Hierarchy
			Get
				Return CType(Me.Level.Hierarchy, Hierarchy)
			End Get
		End Property
		''' <summary>
		''' Uses the same lookup pattern with the "IsCalculatedMember" entry and defaults to False.
		''' </summary>
		Public ReadOnly Property IsCalculatedMember() As Boolean
			Get
				'If custom property exists get its value 
				Dim myProperty As OlapProperty
				Dim myResult As Boolean

				myProperty = CType(OlapProperties.Item("IsCalculatedMember"), OlapProperty)
				myResult = myProperty Is Nothing = False AndAlso myProperty.Value Is Nothing = False
				If myResult = True Then
					Return CType(myProperty.Value, Boolean)
				Else
					Return False
				End If
			End Get
		End Property
		''' <summary>
		''' Uses the same lookup pattern with the "IsPlaceholder" entry and defaults to False.
		''' </summary>
		Public ReadOnly Property IsPlaceholder() As Boolean
			Get
				Dim myProperty As OlapProperty
				Dim myResult As Boolean

				myProperty = CType(OlapProperties.Item("IsPlaceholder"), OlapProperty)
				myResult = myProperty Is Nothing = False AndAlso myProperty.Value Is Nothing = False
				If myResult = True Then
					Return CType(myProperty.Value, Boolean)
				Else
					Return False
				End If
			End Get
		End Property
		''' <summary>
		''' Uses the same lookup pattern with the "IsDefault" entry and defaults to False.
		''' </summary>
		Public ReadOnly Property IsDefault() As Boolean
			Get
				Dim myProperty As OlapProperty
				Dim myResult As Boolean

				myProperty = CType(OlapProperties.Item("IsDefault"), OlapProperty)
				myResult = myProperty Is Nothing = False AndAlso myProperty.Value Is Nothing = False
				If myResult = True Then
					Return CType(myProperty.Value, Boolean)
				Else
					Return False
				End If
			End Get
		End Property
		Public ReadOnly Property Level() As Level
			Get
				Return mvarLevel
			End Get
		End Property
		Public ReadOnly Property LevelDepth() As Integer
			Get
				Return Me.Level.Depth
			End Get
		End Property
		Public ReadOnly Property LevelName() As String
			Get
				Return CType(Me.Level.UniqueName, String)
			End Get
		End Property
		Private mvarMemberProperties As MemberProperties
		Public ReadOnly Property MemberProperties() As MemberProperties
			Get
				' One collection per member, bound to it: a property added by name, type and value
				' (ChildCount, IsDefault...) is also set on the member, where its readers look.
				If mvarMemberProperties Is Nothing Then mvarMemberProperties = New MemberProperties(Me)
				Return mvarMemberProperties
			End Get
		End Property
		Public ReadOnly Property Server() As Server
			Get
				' Reads the field directly instead of going through the Level property, which
				' gives the same object.
				Return CType(mvarLevel.Server, Server)
			End Get
		End Property
		Public ReadOnly Property TrueChildCount() As Integer
			Get
			End Get
		End Property

#End Region

#Region "Methods"

		''' <summary>
		''' Creates the custom collection if neither this method nor the CustomMemberProperties
		''' getter has done so yet, then appends the property.
		''' </summary>
		Public Sub AddCustomMemberProperty(ByRef MyProperty As Cydalio.Connectors.Olap.MemberProperty)
			Dim myBool As Boolean
			myBool = mvarCustomMemberProperties Is Nothing
			If myBool = True Then
				mvarCustomMemberProperties = New MemberProperties
			End If
			mvarCustomMemberProperties.Add(MyProperty)
		End Sub

#End Region

		''' <summary>
		''' Builds the tooltip only when ShortTooltip is still empty, so a tooltip that is already
		''' stored is never overwritten by this method.
		''' </summary>
		Public Overrides Sub SetToolTip()
			Dim myString As String
			Dim mySubstring As String
			Dim myIsToolTipEmpty As Boolean

			myIsToolTipEmpty = String.IsNullOrEmpty(Me.ShortTooltip)
			If myIsToolTipEmpty = False Then Exit Sub

			myString = String.Empty
			' Title block. For a member captioned "North", the bold cell reads "North".
			myString = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
			myString = Replace(myString, "@Title", CStr(Me.Caption))
			' A horizontal rule that separates the title from the first property table.
			myString = myString & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
			myString = myString & "<table>"

			' The row template is reassigned before each row because Replace consumes the
			' placeholders. Reusing the filled string would leave nothing to substitute.
			mySubstring = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"

			mySubstring = Replace(mySubstring, "@PropertyName", "Level")
			mySubstring = Replace(mySubstring, "@PropertyValue", CStr(Me.Level.Caption))
			myString = myString & mySubstring

			mySubstring = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"

			mySubstring = Replace(mySubstring, "@PropertyName", "Children")
			' Shows 0 when no child count is stored. For example, with level caption "Region" and
			' a ChildCount of 3, this table holds the rows Level/Region and Children/3.
			mySubstring = Replace(mySubstring, "@PropertyValue", CStr(Me.ChildCount))
			myString = myString & mySubstring

			myString = myString & "</table>"
			' A second rule that separates the level and children rows from the hierarchy and
			' dimension rows.
			myString = myString & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
			myString = myString & "<table>"

			mySubstring = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"

			mySubstring = Replace(mySubstring, "@PropertyName", "Hierarchy")
			mySubstring = Replace(mySubstring, "@PropertyValue", CStr(Me.Hierarchy.Caption))
			myString = myString & mySubstring

			mySubstring = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"

			mySubstring = Replace(mySubstring, "@PropertyName", "Dimension")
			mySubstring = Replace(mySubstring, "@PropertyValue", CStr(Me.Dimension.Caption))
			myString = myString & mySubstring

			myString = myString & "</table>"

			' Saves the finished markup as a String entry named "ShortTooltip" in the base
			' object's property store.
			Me.SetProperty("ShortTooltip", GetType(String), myString)
		End Sub

#Region " IsOlapBaseObject"

		''' <summary>
		''' Keeps the server-side object in the same property store as the other values. The getter
		''' returns Nothing when none is stored, and the setter records the value's runtime type
		''' alongside it.
		''' </summary>
		Public Property ServerMember() As Object
			Get
				Dim myProperty As OlapProperty
				Dim myResult As Boolean

				'If custom property exists get its value 
				myProperty = CType(OlapProperties.Item("ServerMember"), OlapProperty)
				myResult = myProperty Is Nothing = False AndAlso myProperty.Value Is Nothing = False
				If myResult = True Then
					Return myProperty.Value
				End If
				Return Nothing
			End Get
			Set(ByVal Value As Object)
				SetProperty("ServerMember", Value.GetType, Value)
			End Set
		End Property

#End Region

	End Class
End Namespace
