' Models one folder node in a cube's KPI hierarchy: it keeps the collection it belongs to, an
' always-present collection of child groups, and a KPI collection created on first use. The
' display folder and level depth are stored as named properties and read back, with empty-string
' and zero fallbacks. Cube, Database and Server are all reached through the owning KPIGroups
' collection.
Imports Cydalio.Common.ErrorHelper

Namespace Connectors.Olap


#Region "  KPIGroup Class      "
Public Class KPIGroup
	Inherits BaseObject
	Implements IKPIGroup

#Region "		Constructors   "

	Public Sub New(ByRef MyKPIGroups As KPIGroups, ByVal MyPath As String, ByVal MyCaption As String, ByVal MyDisplayFolder As String, ByVal MyLevelDepth As Integer)
		mvarKPIGroups = MyKPIGroups
		' The subgroup collection is created here, bound to the same cube, so HasSubgroups can
		' count it without a null check; MyKPIGroups must not be Nothing.
		mvarKPISubGroups = New KPIGroups(MyKPIGroups.Cube)
		Name = MyPath
		Caption = MyCaption
		' Stored as named properties so that DisplayFolder, GroupLevelDepth and ParentPath can
		' read them back later.
		SetProperty("DisplayFolder", GetType(String), MyDisplayFolder)
		SetProperty("GroupLevelDepth", GetType(Integer), MyLevelDepth)
	End Sub
#End Region

	Private mvarKPIGroups As KPIGroups
	Private mvarKPISubGroups As KPIGroups
	Private mvarKPIs As KPIs


	Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
		Get
			Return ObjectTypeEnum.KPIGroup
		End Get
	End Property

	Public ReadOnly Property Cube() As Cube
		Get
	  Return Me.KPIGroups.Cube
		End Get
	End Property

	Public ReadOnly Property Database() As Database
		Get
			Return Me.Cube.Database
		End Get
	End Property

	Public ReadOnly Property DisplayFolder() As String
		Get
			Dim FolderProperty As OlapProperty
			FolderProperty = Me.OlapProperties("DisplayFolder")

			If FolderProperty IsNot Nothing AndAlso FolderProperty.Value IsNot Nothing Then
				Return CStr(FolderProperty.Value)
			Else
				Return String.Empty
			End If
		End Get
	End Property

	Public ReadOnly Property DisplayName() As String Implements IKPIGroup.DisplayName
		Get
			Return Me.Caption
		End Get
	End Property

	Public ReadOnly Property GroupLevelDepth() As Integer Implements IKPIGroup.GroupLevelDepth
		Get
			Dim FolderName As OlapProperty
			FolderName = Me.OlapProperties("GroupLevelDepth")

			' A missing property, or one with no value, yields depth 0 rather than an error.
			If FolderName IsNot Nothing AndAlso FolderName.Value IsNot Nothing Then
				Return CInt(FolderName.Value)
			Else
				Return 0
			End If
		End Get
	End Property

	Public ReadOnly Property HasSubgroups() As Boolean
		Get
	  Return (Me.mvarKPISubGroups.Count > 0)
		End Get
	End Property

	Public ReadOnly Property KPIGroups() As KPIGroups
		Get
	  Return Me.mvarKPIGroups
		End Get
	End Property

	Public ReadOnly Property KPIs() As KPIs Implements IKPIGroup.KPIs
		Get
	  ' Created on first access and then reused for every later call.
	  If Me.mvarKPIs Is Nothing Then
		Me.mvarKPIs = New KPIs(Me.Cube)
	  End If

	  Return Me.mvarKPIs
		End Get
	End Property

	Public ReadOnly Property KPISubGroups() As KPIGroups
		Get
	  Return Me.mvarKPISubGroups
		End Get
	End Property

	Public ReadOnly Property ParentPath() As String
		Get
			Dim pPos As Integer
			Dim pParentPath As String
			Dim Found As Boolean
			pParentPath = Me.DisplayFolder

			' Example: a folder of "Sales\Region\North" has its last backslash at 12, so Left
			' keeps "Sales\Region"; a folder with no backslash gives "".
			pPos = pParentPath.LastIndexOf("\"c)
			Found = (pPos >= 0)
			If Not Found Then GoTo DoneEmpty

			pParentPath = Left(pParentPath, pPos)
			GoTo Done
DoneEmpty:
			pParentPath = ""
Done:
			Return pParentPath
		End Get
	End Property


	Public ReadOnly Property Server() As Server
		Get
	  Return Me.Cube.Server
		End Get
	End Property

#Region "		Object Interface   "

#End Region
End Class
#End Region
End Namespace
