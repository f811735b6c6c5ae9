Imports Cydalio.Common.ObjectModel


Namespace ObjectModel
	Public Class ReportDataSources
		Inherits BaseCollectionObject

#Region " Class Member Declarations "
		Private mvarReport As Report

		Public Sub New(ByVal MyReport As Report)
			mvarReport = MyReport
		End Sub
#End Region

#Region " Public Methods "

		Public Function Add(ByVal MyCategory As ReportDataSource) As Integer
			Dim FoundIndex As Integer

			' A duplicate is a source whose Name matches one already in the list, compared
			' case-sensitively. Being the same object does not count.
			If Not CheckingExistingItem(MyCategory.Name) Then
				' Inserting at List.Count appends, so the new source ends up at Count - 1. For
				' example, with 3 sources it lands at index 2.
				Insert(List.Count, MyCategory)
				FoundIndex = List.Count - 1
			Else
				'Retrieve Existing Item in the list
				FoundIndex = IndexOf(Me(MyCategory.Name))
			End If
			Return FoundIndex

		End Function

		Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As ReportDataSource)
			List.Insert(MyIndex, MyCategory)
		End Sub

		Public Sub Remove(ByVal MyCategory As ReportDataSource)
			List.Remove(MyCategory)
		End Sub

		Public Function Contains(ByVal MyCategory As ReportDataSource) As Boolean

			Return List.Contains(MyCategory)
		End Function
#End Region

#Region " Item Property "
		Default Public ReadOnly Property Item(ByVal MyIndex As Integer) As ReportDataSource
			Get
				Return CType(List(MyIndex), ReportDataSource)
			End Get
		End Property

		Default Public ReadOnly Property Item(ByVal Key As String) As ReportDataSource
			Get
				Dim objItem As ReportDataSource

				For Each objItem In List
					' Case-sensitive, as in CheckingExistingItem. The first match wins, and
					' Nothing is returned when no source matches.
					If objItem.Name.Equals(Key) Then
						Return objItem
					End If
				Next

				Return Nothing
			End Get
		End Property
#End Region

#Region " Class overrides "
		Public Overrides ReadOnly Property ModuleName() As String
			Get
				Return Me.GetType().FullName
			End Get
		End Property
#End Region

#Region " Access Properties "
		Public ReadOnly Property Report() As Report
			Get
				Return mvarReport
			End Get
		End Property

		Public ReadOnly Property Server() As ReportServer
			Get
				Return mvarReport.Server
			End Get
		End Property
#End Region

#Region " Support Functions "
		''' <summary>
		''' Add uses this to skip a name that is already present.
		''' </summary>
		Public Function CheckingExistingItem(ByVal Key As String) As Boolean
			Dim i As Integer
			Dim objItem As ReportDataSource

			If Count <= 0 Then Return False

			For i = 0 To Count - 1
				objItem = Me(i)
				If objItem.Name.Equals(Key) Then
					Return True
				End If
			Next

			Return False
		End Function
#End Region

	End Class
End Namespace
