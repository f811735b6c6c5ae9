' Holds the fields of one report data set as a list kept unique by field name, plus a reference to
' the owning data set through which Server and Report are read. Add calls CheckingExistingItem
' before appending, so a repeated name gives back the existing position instead of a second entry.
' Lookups by name scan the list in order and compare case-sensitively.
Option Explicit On 
Option Strict On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Math
Imports Cydalio.ReportingServices.ObjectModel.SortingDirection
Imports Cydalio.Common
Imports System.ComponentModel


Namespace ObjectModel

#Region "ReportDataSetFields"
	Public Class ReportDataSetFields
		Inherits BaseCollectionObject

		Private mvarReportDataSet As ReportDataSet 'copy of the internal object

		Public Sub New(ByVal MyReportDataSet As ReportDataSet)
			mvarReportDataSet = MyReportDataSet
		End Sub

#Region "Add"
		''' <summary>
		''' Returns the new entry's index. If a field with that name already exists, nothing is
		''' added and that field's index is returned, so adding "Amount" twice to an empty list
		''' returns 0 both times.
		''' </summary>
		Public Overloads Function Add(ByVal MyCategory As ReportDataSetField) As Integer

			If Not Me.CheckingExistingItem(MyCategory.Name) Then
				Me.Insert(MyBase.List.Count, MyCategory)
				Return MyBase.List.Count - 1
			End If
			Return Me.IndexOf(Me(MyCategory.Name))

		End Function
#End Region

		''' <summary>
		''' Unlike Add, this does not check for a duplicate name.
		''' </summary>
		Public Overloads Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As ReportDataSetField)

			MyBase.List.Insert(MyIndex, MyCategory)

		End Sub

		Public Overloads Sub Remove(ByVal MyCategory As ReportDataSetField)

			MyBase.List.Remove(MyCategory)

		End Sub

		Public Overloads Function Contains(ByVal MyCategory As ReportDataSetField) As Boolean

			Return MyBase.List.Contains(MyCategory)

		End Function

		Default Public Overloads ReadOnly Property Item(ByVal MyIndex As Integer) As ReportDataSetField
			Get

				Return CType(MyBase.List(MyIndex), ReportDataSetField)

			End Get
		End Property

		''' <summary>
		''' Returns the first field whose name matches exactly, or Nothing if none does, so "amount"
		''' does not find "Amount".
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal Key As String) As ReportDataSetField
			Get
				Dim objItem As ReportDataSetField
				For Each objItem In MyBase.List
					If objItem.Name.Equals(Key) Then
						Return objItem
					End If
				Next
				Return Nothing
			End Get
		End Property

		Public Overrides ReadOnly Property ModuleName() As String
			Get
				Return Me.GetType.FullName
			End Get
		End Property

		Public ReadOnly Property ReportDataSet() As ReportDataSet
			Get
				Return mvarReportDataSet
			End Get
		End Property

		''' <summary>
		''' Read through the data set passed to the constructor, as Report is below.
		''' </summary>
		Public ReadOnly Property Server() As ReportServer
			Get
				Return mvarReportDataSet.Server
			End Get
		End Property

		Public ReadOnly Property Report() As Report
			Get
				Return mvarReportDataSet.Report
			End Get
		End Property

		Public Function CheckingExistingItem(ByVal Key As String) As Boolean
			If Me.Count <= 0 Then
				Return False
			End If
			For intCounter As Integer = 0 To Me.Count - 1
				If Me(intCounter).Name.Equals(Key) Then
					Return True
				End If
			Next
			Return False
		End Function

	End Class
#End Region

End Namespace
