' Holds the parameters of one report dataset query and looks them up by position or by exact,
' case-sensitive name. Add checks the name with CheckingExistingItem before appending, so names
' added through Add stay unique. The Report, Server and ReportDataSet properties climb upward from
' the query passed to the constructor, so each needs that query and its owners to be set.
Imports System
Imports System.Collections.Generic
Namespace ObjectModel
Public Class ReportDataSetQueryParameters
    Inherits BaseCollectionObject

#Region "Propiedades"
    Private mvarReportDataSetQuery As ReportDataSetQuery

    Public Sub New(ByVal MyReportDataSetQuery As ReportDataSetQuery)
        mvarReportDataSetQuery = MyReportDataSetQuery
    End Sub

    Public Function Add(ByVal MyCategory As ReportDataSetQueryParameter) As Integer
        Dim Position As Integer
        Dim blnRepeatedReturn As Boolean
        ' The flag is True only when no stored parameter has this name, so True takes the
        ' appending branch.
        blnRepeatedReturn = Not CheckingExistingItem(MyCategory.Name)
        ' A name already present stores nothing, and the position returned is that of the stored
        ' parameter with that name.
        If Not blnRepeatedReturn Then
            Position = Me.IndexOf(Me.Item(MyCategory.Name))
        Else
            Me.Insert(List.Count, MyCategory)
            ' The new item goes at the old count, so with three items stored it lands at index 3
            ' and 3 is returned.
            Position = List.Count - 1
        End If
        Return Position
    End Function

    Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As ReportDataSetQueryParameter)
        ' No name check happens here, so inserting directly can store two parameters with one
        ' name; the name lookup then returns the first.
        List.Insert((MyIndex), (MyCategory))

    End Sub

    Public Sub Remove(ByVal MyCategory As ReportDataSetQueryParameter)
        List.Remove((MyCategory))

    End Sub

    Public Function Contains(ByVal MyCategory As ReportDataSetQueryParameter) As Boolean
        Return List.Contains((MyCategory))

    End Function

    Default Public ReadOnly Property Item(ByVal MyIndex As Integer) As ReportDataSetQueryParameter
        Get
            Return CType(List.Item(MyIndex), ReportDataSetQueryParameter)

        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As ReportDataSetQueryParameter
        Get
            For Each MyItem As ReportDataSetQueryParameter In Me.List
                ' Equals compares names case-sensitively, so "Id" and "ID" are different keys; no
                ' match gives Nothing.
                If (MyItem.Name.Equals(Key)) Then
                    Return MyItem
                End If
            Next MyItem
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ModuleName() As String
        Get
            ' GetType reads the runtime type, so a subclass reports its own full name.
            Return Me.GetType().FullName
        End Get
    End Property
    

    Public ReadOnly Property Report() As Report
        Get
            ' The chain runs query, then dataset, then report.
            Return CType(ReportDataSet.Report, Report)

        End Get
    End Property

    Public ReadOnly Property Server() As ReportServer
        Get
            Return CType(Me.Report.Server, ReportServer)

        End Get
    End Property

    Public ReadOnly Property ReportDataSet() As ReportDataSet
        Get
            Return CType(Me.ReportDataSetQuery.ReportDataSet, ReportDataSet)

        End Get
    End Property

    Public ReadOnly Property ReportDataSetQuery() As ReportDataSetQuery
        Get
            Return mvarReportDataSetQuery

        End Get
    End Property
#End Region

#Region "Propiedades Privadas"
    Public Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim MyCount As Integer
        Dim Actual As ReportDataSetQueryParameter
        Dim Countpoint As Integer

        ' An empty collection answers False at once; otherwise indices 0 through Count-1 are
        ' scanned with the same comparison as the name lookup.
        If Me.Count <= 0 Then
            Return False
        Else
            MyCount = 0
            Countpoint = Me.Count - 1
        End If
        Do While MyCount <= Countpoint
            Actual = Me.Item(MyCount)
            If (Actual.Name.Equals(Key)) Then
                Return True
            End If
            MyCount += 1
        Loop
        Return False
    End Function

#End Region

End Class
End Namespace
