' Keeps an ordered list of ReportMdxQueryItem objects for one ReportMdxQuery, with at most one
' entry per UniqueName when items come in through Add. Add calls CheckingExistingItem first, then
' either appends or returns the position of the entry already held; the string indexer finds
' entries by UniqueName.
Namespace ObjectModel
Public Class ReportMdxQueryItems
    Inherits BaseCollectionObject

    Private mvarReportMdxQuery As ReportMdxQuery

    Public Sub New(ByVal MyReportMdxQuery As ReportMdxQuery)
        mvarReportMdxQuery = MyReportMdxQuery
    End Sub


    Public Function Add(ByVal MyCategory As ReportMdxQueryItem) As Integer

        Dim IsExisting As Boolean

        ' Duplicates are judged by UniqueName, not object identity, so a different object with an
        ' already stored name is not appended.
        IsExisting = Me.CheckingExistingItem(MyCategory.UniqueName)
        If IsExisting = False Then
            Me.Insert(MyBase.List.Count, MyCategory)
            Add = MyBase.List.Count - 1
        Else
            ' Example: with "A" at 0 and "B" at 1, adding another "B" returns 1 and Count stays 2.
            Add = MyBase.IndexOf(Me.Item(MyCategory.UniqueName))
        End If


    End Function

    ''' <summary>
    ''' Insert skips the UniqueName check that Add performs.
    ''' </summary>
    Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As ReportMdxQueryItem)
        MyBase.List.Insert(MyIndex, MyCategory)
    End Sub

    Public Sub Remove(ByVal MyCategory As ReportMdxQueryItem)
        MyBase.List.Remove(MyCategory)
    End Sub

    Public Function Contains(ByVal MyCategory As ReportMdxQueryItem) As Boolean
        Contains = MyBase.List.Contains(MyCategory)
    End Function

    Default Public ReadOnly Property Item(ByVal MyIndex As Integer) As ReportMdxQueryItem
        Get
            Item = CType(MyBase.List(MyIndex), ReportMdxQueryItem)
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Key As String) As ReportMdxQueryItem
        Get
            For Each lItem As ReportMdxQueryItem In MyBase.List
                ' String.Equals is case-sensitive and ordinal, and the first match wins.
                If lItem.UniqueName.Equals(Key) Then
                    Item = lItem
                    Exit For
                End If
            Next
        End Get
    End Property
    Public Overrides ReadOnly Property ModuleName() As String
        Get
            Return Me.GetType.FullName
        End Get
    End Property
    Public Function CheckingExistingItem(ByVal Key As String) As Boolean
        If MyBase.Count > 0 Then
            Dim lObject As ReportMdxQueryItem
            For I As Integer = 0 To MyBase.Count - 1
                lObject = Me.Item(I)
                If lObject.UniqueName.Equals(Key) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
End Class

End Namespace
