' Holds the parameters of one report as an ordered list, keyed by name for lookups. Add keeps
' names unique by calling CheckingExistingItem before appending, while Insert places an item at
' any index with no such check. The owning report is fixed at construction and also supplies the
' server.
Imports Cydalio.Common
Namespace ObjectModel
Public Class ReportParameters
    Inherits BaseCollectionObject
    Private mvarReport As Report

    Public Sub New(ByVal MyReport As Report)
        mvarReport = MyReport
    End Sub

    ''' <summary>
    ''' Names are compared case-sensitively; with three items, a new name is appended and 3 is
    ''' returned, while a name already at index 1 returns 1 and leaves the list unchanged.
    ''' </summary>
    Public Function Add(ByVal MyCategory As ReportParameter) As Integer
        Dim NewIndex As Integer
        Dim Insert As Boolean
        Insert = Not Me.CheckingExistingItem(MyCategory.Name)
        If Insert Then
            Me.Insert(Me.List.Count, MyCategory)
            NewIndex = Me.List.Count - 1
        Else
            NewIndex = Me.IndexOf(Me.Item(MyCategory.Name))
        End If
        Return NewIndex
    End Function
    Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As ReportParameter)
        Me.List.Insert(MyIndex, MyCategory)
    End Sub
    Public Sub Remove(ByVal MyCategory As ReportParameter)
        Me.List.Remove(MyCategory)
    End Sub
    Public Function Contains(ByVal MyCategory As ReportParameter) As Boolean
        Return Me.List.Contains(MyCategory)
    End Function
    Default Public ReadOnly Property Item(ByVal MyIndex As Integer) As ReportParameter
        Get
            Return CType(Me.List.Item(MyIndex), ReportParameter)
        End Get
    End Property
    ''' <summary>
    ''' Scans in list order and returns the first name match, or Nothing when none matches.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As String) As ReportParameter
        Get
            Dim MyItem As ReportParameter
            For Each MyItem In List
                If MyItem.Name.Equals(Key) Then Return MyItem
            Next MyItem
            Return Nothing
        End Get
    End Property
    Public Overrides ReadOnly Property ModuleName() As String
        Get
            Return Me.GetType.FullName
        End Get
    End Property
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
    ''' <summary>
    ''' Uses the same exact, case-sensitive name test as the string indexer.
    ''' </summary>
    Public Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count <= 0 Then Return False
        For MyIndex As Integer = 0 To Me.Count - 1
            Dim MyCategory As ReportParameter = CType(Me.Item(MyIndex), ReportParameter)
            If MyCategory.Name.Equals(Key) Then Return True
        Next MyIndex
        Return False
    End Function

End Class
End Namespace
