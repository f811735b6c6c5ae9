Option Strict On
Option Explicit On

Imports Cydalio.ReportingServices.ObjectModel.Common
Imports System.Web.Services

Namespace ObjectModel
Public Class ReportMdxParameterDefinitions
    Inherits BaseCollectionObject

#Region "Member Variables"

    Private mvarReportMdxQuery As ReportMdxQuery

    Public Sub New(ByVal MyReportMdxQuery As ReportMdxQuery)
        mvarReportMdxQuery = MyReportMdxQuery
    End Sub

#End Region

#Region "Standard Interfaces"

    Public Function Add(ByVal MyCategory As ReportMdxParameterDefinition) As Integer
        '-------------------------------------------------------------
        ' this function adds a ReportMdxParameterDefinition
        ' object to the current collection and returns its
        ' index as an integer value
        '   Parameters
        '       MyCategory  - must be passed in. this is the
        '           category to be added
        '   Return Value
        '       Returns index of current item
        '-------------------------------------------------------------
#If ConfigDebug = "False" Then
        Try
#End If
        ' Duplicates are judged by Name with a case-sensitive String.Equals, so "Year" and "year"
        ' both get added. A Nothing argument fails here on .Name.
        If Me.CheckingExistingItem(MyCategory.Name) = False Then
            ' Appending goes through Insert at Count, so after it succeeds the new item sits at
            ' Count - 1.
            Me.Insert(Me.List.Count, MyCategory)
            Add = Me.List.Count - 1
        Else
            ' A name match returns the position of the stored item with that name. No second copy
            ' is added.
            Add = Me.IndexOf(Me.Item(MyCategory.Name))
        End If
#If ConfigDebug = "False" Then
        Catch exp As Exception
            MyErrorHandler.HandleError(MyErrorHandler.Caller(exp), exp)
        End Try
#End If

        ' If the handler returns, Add keeps its default of 0.
        Return Add
    End Function

    Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As ReportMdxParameterDefinition)
        '-------------------------------------------------------------
        ' this function inserts a ReportMdxParameterDefinition
        ' object into the collection at the index specified
        '   Parameters
        '       MyIndex     - must be passed in. inserted item 
        '           becomes occupant of index
        '       MyCategory  - must be passed in. this is the
        '           category to be inserted
        '   Return Value
        '       none
        '-------------------------------------------------------------
#If ConfigDebug = "False" Then
        Try
#End If
        ' Unlike Add, this does no name check, so Insert can create duplicate names. MyIndex may
        ' range from 0 to Count.
        Me.List.Insert(MyIndex, MyCategory)
#If ConfigDebug = "False" Then
        Catch exp As Exception
            MyErrorHandler.HandleError(MyErrorHandler.Caller(exp), exp)
        End Try
#End If
    End Sub

    Public Sub Remove(ByVal MyCategory As ReportMdxParameterDefinition)
#If ConfigDebug = "False" Then
        Try
#End If
            ' This removes by object, not by name.
            Me.List.Remove(MyCategory)
#If ConfigDebug = "False" Then
        Catch exp As Exception
            MyErrorHandler.HandleError(MyErrorHandler.Caller(exp), exp)
        End Try
#End If
    End Sub

    Public Function Contains(ByVal MyCategory As ReportMdxParameterDefinition) As Boolean

#If ConfigDebug = "False" Then
        Try
#End If
            ' This matches the object itself, not its Name. Use CheckingExistingItem to test by
            ' name.
            Contains = Me.List.Contains(MyCategory)
#If ConfigDebug = "False" Then
        Catch exp As Exception
            MyErrorHandler.HandleError(MyErrorHandler.Caller(exp), exp)
        End Try
#End If
    End Function

    Default Public ReadOnly Property Item(ByVal MyIndex As Integer) As ReportMdxParameterDefinition
        Get
#If ConfigDebug = "False" Then
            Try
#End If
            Item = CType(Me.List(MyIndex), ReportMdxParameterDefinition)
#If ConfigDebug = "False" Then
            Catch exp As Exception
                MyErrorHandler.HandleError(MyErrorHandler.Caller(exp), exp)
            End Try
#End If
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As ReportMdxParameterDefinition
        Get
            Dim objReportMdxParameterDefinition As ReportMdxParameterDefinition

            ' The first item whose Name matches wins. Without a match the result is Nothing, not
            ' an exception.
            For Each objReportMdxParameterDefinition In Me.List
                If objReportMdxParameterDefinition.Name.Equals(Key) Then
                    Item = objReportMdxParameterDefinition
                    Exit Property
                End If
            Next
            Item = Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ModuleName() As String
        Get
#If ConfigDebug = "False" Then
            Try
#End If
            Return Me.GetType.FullName
#If ConfigDebug = "False" Then
            Catch exp As Exception
                MyErrorHandler.HandleError(MyErrorHandler.Caller(exp), exp)
            End Try
#End If
        End Get
    End Property

    Public ReadOnly Property ReportMdxQuery() As ReportMdxQuery
        Get
#If ConfigDebug = "False" Then
            Try
#End If
            ReportMdxQuery = mvarReportMdxQuery
#If ConfigDebug = "False" Then
            Catch exp As Exception
                MyErrorHandler.HandleError(MyErrorHandler.Caller(exp), exp)
            End Try
#End If
        End Get
    End Property

    Public ReadOnly Property Report() As Report
        Get
#If ConfigDebug = "False" Then
            Try
#End If
            Return CType(Me.ReportMdxQuery.Report, Report)
#If ConfigDebug = "False" Then
            Catch exp As Exception
                MyErrorHandler.HandleError(MyErrorHandler.Caller(exp), exp)
            End Try
#End If
        End Get
    End Property

    Public ReadOnly Property Server() As ReportServer
        Get
            ' There is no Try here, so a failure in Report or in the cast reaches the caller in
            ' every build.
            Return CType(Me.Report.Server, ReportServer)
        End Get
    End Property

    Public Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim MyItem As ReportMdxParameterDefinition
        Dim intIndex As Integer
        Dim intStart As Integer
        Dim intFinish As Integer
        Dim blnHasItems As Boolean

        '-------------------------------------------------------------
        ' this function checks the collection key to 
        ' see if it already exists
        '   Parameters
        '       Key     - must be passed in. this parameter is the 
        '           name of the key in the collection
        '   Return Value
        '       Returns true if "key" in collection, false if not
        '-------------------------------------------------------------
#If ConfigDebug = "False" Then
        Try
#End If
        ' An empty list returns False without entering the loop.
        blnHasItems = (Me.Count > 0)

        If blnHasItems = True Then
            intStart = 0
            intFinish = Me.Count - 1

            For intIndex = intStart To intFinish
                MyItem = Me.Item(intIndex)

                If MyItem.Name.Equals(Key) = True Then
                    Return True
                End If
            Next intIndex
        End If

        Return False
#If ConfigDebug = "False" Then
        Catch exp As Exception
            MyErrorHandler.HandleError(MyErrorHandler.Caller(exp), exp)
        End Try
#End If
    End Function

#End Region

End Class
End Namespace
