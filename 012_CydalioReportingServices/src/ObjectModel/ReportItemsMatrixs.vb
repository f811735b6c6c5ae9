' Keeps an ordered list of ReportItemsMatrix objects for one ReportBody, read by position or by
' exact Name. Add calls CheckingExistingItem before appending through Insert, so a name appears
' only once when items arrive through Add. Report and Server are reached by walking up from the
' stored ReportBody, so both depend on the body given to the constructor.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel


Namespace ObjectModel
'***
' <summary>
'     The ReportItemsMatrixCollection class allows you to create multiple ReportItemsMatrix objects.
' </summary>
' <remarks>
' </remarks>
' <example>
' </example>
'***
Public Class ReportItemsMatrixs
    Inherits BaseCollectionObject

    ''' <summary>
    ''' Set only by the constructor; if it is Nothing, reading Report or Server throws a
    ''' NullReferenceException.
    ''' </summary>
    Private mvarReportBody As ReportBody

    Public Sub New(ByVal MyReportBody As ReportBody)
        mvarReportBody = MyReportBody
    End Sub

    ''' <summary>
    ''' Names stay unique only through Add. If an item with the same Name is already present,
    ''' nothing is added and the index of that item is returned instead.
    ''' </summary>
    Public Function Add( _
            ByVal MyCategory As ReportItemsMatrix) As Integer
        If Not (Me.CheckingExistingItem(MyCategory.Name)) Then
            Me.Insert(Me.List.Count, MyCategory)
            ' Inserting at Count appends, so the new index is Count minus one; with two items
            ' present, the new one lands at index 2.
            Add = Me.List.Count - 1
        Else
            Add = Me.IndexOf(Me.Item(MyCategory.Name))
        End If
    End Function

    ''' <summary>
    ''' Insert skips the name check, so duplicates can enter here, and Item(Key) then returns only
    ''' the first item with that name.
    ''' </summary>
    Public Sub Insert( _
            ByVal MyIndex As Integer, _
            ByVal MyCategory As ReportItemsMatrix)
        Me.List.Insert(MyIndex, MyCategory)
    End Sub

    Public Sub Remove( _
            ByVal MyCategory As ReportItemsMatrix)
        Me.List.Remove(MyCategory)
    End Sub

    Public Function Contains( _
            ByVal MyCategory As ReportItemsMatrix) As Boolean
        Contains = Me.List.Contains(MyCategory)
    End Function

    Default Public ReadOnly Property Item( _
            ByVal MyIndex As Integer) As ReportItemsMatrix
        Get
            Item = CType(Me.List(MyIndex), ReportItemsMatrix)
        End Get
    End Property

    Default Public ReadOnly Property Item( _
            ByVal Key As String) As ReportItemsMatrix
        Get
            Dim MyItem As ReportItemsMatrix
            For Each MyItem In Me.List
                ' String.Equals is ordinal and case-sensitive, so "Matrix1" does not match
                ' "matrix1".
                If MyItem.Name.Equals(Key) Then
                    Item = MyItem
                    Exit Property
                End If
            Next
            ' A missing key gives Nothing rather than an exception, so callers must check the
            ' result.
            Item = Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ModuleName() As String
        Get
            ModuleName = Me.GetType.FullName
        End Get
    End Property

    Public ReadOnly Property Server() As ReportServer
        Get
            Server = Me.Report.Server
        End Get
    End Property

    Public ReadOnly Property Report() As Report
        Get
            Report = Me.ReportBody.Report
        End Get
    End Property

    Public ReadOnly Property ReportBody() As ReportBody
        Get
            ReportBody = mvarReportBody
        End Get
    End Property

    Public Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim i As Integer
        Dim MyItem As ReportItemsMatrix
        Dim Bol As Boolean

        Bol = Me.Count <= 0
        If Bol = True Then
            CheckingExistingItem = False  '// Collection is empty.
            Exit Function
        End If
        For i = 0 To Me.Count - 1
            MyItem = Me.Item(i)
            ' Uses the same comparison as Item(Key), so Add and lookup agree on what counts as a
            ' duplicate.
            Bol = MyItem.Name.Equals(Key)
            If Bol = True Then
                CheckingExistingItem = True
                Exit Function
            End If
        Next i
        CheckingExistingItem = False

    End Function

End Class

End Namespace
