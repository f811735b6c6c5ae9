' Holds three kinds of panel query records, each with a list collection keyed by PanelID, plus a
' snapshot subclass of PivotQuery. Each collection's Add calls CheckingExistingItem to look for an
' item with the same PanelID. If there is none, Add appends the new item; otherwise it uses the
' string Item lookup to return the existing item's index. All key matching compares upper-cased
' strings in a linear scan, so each lookup costs time in proportion to the list length.
Imports System.Xml

''PivotGraphQuery
Public Class PivotGraphQuery
    Public Caption As String
    Public UniqueName As String
    Public UniqueName2 As String
    ''' <summary>
    ''' Key used by PivotGraphQueries for duplicate detection and lookup, compared
    ''' case-insensitively; it must not be Nothing once the item is in a collection, or every later
    ''' scan throws.
    ''' </summary>
    Public PanelID As String
    Public PivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting
    Public Tag As Object
    Public Type As CurrentMemberGraphType
End Class
Public Class PivotGraphQueries
    Inherits List(Of PivotGraphQuery)

    ''' <summary>
    ''' Returns an index either way. With items "P1" and "p2", adding one whose PanelID is "P2"
    ''' leaves the list unchanged and returns 1.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As PivotGraphQuery) As Integer
        Dim MyResult As Integer
        Dim bo As Boolean
        bo = Not Me.CheckingExistingItem(MyCategory.PanelID)
        If bo Then
            ' Inserting at Count appends, so the new item's index is Count - 1 after the insert.
            Me.Insert(Me.Count, MyCategory)
            MyResult = Me.Count - 1
        Else
            ' A duplicate is not stored and not replaced. Because CheckingExistingItem is
            ' Overridable, an override that reports a match Item cannot find makes this
            ' IndexOf(Nothing), which gives -1.
            MyResult = Me.IndexOf(Me.Item(MyCategory.PanelID))
        End If
        Return MyResult
    End Function
    ''' <summary>
    ''' Also called by Add, so an override changes what Add treats as a duplicate. A Nothing key
    ''' throws on ToUpper unless the list is empty, since the scan is then skipped.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim MyItem As PivotGraphQuery
        Dim flag As Boolean
        If (Me.Count <= 0) Then
            Return False
        Else
            For Each MyItem In Me
                ' ToUpper follows the current culture, so whether two keys match can depend on
                ' that culture.
                flag = MyItem.PanelID.ToUpper.Equals(Key.ToUpper)
                If flag Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function
    ''' <summary>
    ''' Adds a string indexer next to the inherited integer one. It returns the first item whose
    ''' PanelID matches ignoring case, or Nothing when there is no match.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotGraphQuery
        Get
            Dim MyItem As PivotGraphQuery
            Dim flag As Boolean
            If Me.Count <= 0 Then Return Nothing
            For Each MyItem In Me
                flag = MyItem.PanelID.ToUpper.Equals(Mykey.ToUpper)
                If flag Then Return MyItem
            Next
            Return Nothing
        End Get
    End Property
End Class
''PivotGraph3DQuery
Public Class PivotGraph3DQuery
    Public Caption As String
    Public UniqueName As String
    Public PanelID As String
    Public PivotGraph3DSetting As Cydalio.Common.Graph.PivotGraph3DSetting
    Public Tag As Object
End Class
''' <summary>
''' Applies the same append-unless-PanelID-exists rule and case-insensitive lookup as
''' PivotGraphQueries, for 3D graph queries.
''' </summary>
Public Class PivotGraph3DQueries
    Inherits List(Of PivotGraph3DQuery)

    Public Overloads Function Add(ByVal MyCategory As PivotGraph3DQuery) As Integer
        Dim MyResult As Integer
        Dim bo As Boolean
        bo = Not Me.CheckingExistingItem(MyCategory.PanelID)
        If bo Then
            Me.Insert(Me.Count, MyCategory)
            MyResult = Me.Count - 1
        Else
            MyResult = Me.IndexOf(Me.Item(MyCategory.PanelID))
        End If
        Return MyResult
    End Function
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim MyItem As PivotGraph3DQuery
        Dim flag As Boolean
        If (Me.Count <= 0) Then
            Return False
        Else
            For Each MyItem In Me
                flag = MyItem.PanelID.ToUpper.Equals(Key.ToUpper)
                If flag Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotGraph3DQuery
        Get
            Dim MyItem As PivotGraph3DQuery
            Dim flag As Boolean
            If Me.Count <= 0 Then Return Nothing
            For Each MyItem In Me
                flag = MyItem.PanelID.ToUpper.Equals(Mykey.ToUpper)
                If flag Then Return MyItem
            Next
            Return Nothing
        End Get
    End Property
End Class

''CurrentMemberQuery
Public Class CurrentMemberQuery
    Public Caption As String
    Public UniqueName As String
    Public PanelID As String
    Public Tag As Object
    Public Type As CurrentMemberGridType
End Class
''' <summary>
''' Applies the same PanelID-keyed, case-insensitive add and lookup rules as the graph query
''' collections.
''' </summary>
Public Class CurrentMemberQueries
    Inherits List(Of CurrentMemberQuery)
    Public Overloads Function Add(ByVal MyCategory As CurrentMemberQuery) As Integer
        Dim MyResult As Integer
        Dim bo As Boolean
        bo = Not Me.CheckingExistingItem(MyCategory.PanelID)
        If bo Then
            Me.Insert(Me.Count, MyCategory)
            MyResult = Me.Count - 1
        Else
            MyResult = Me.IndexOf(Me.Item(MyCategory.PanelID))
        End If
        Return MyResult
    End Function
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim MyItem As CurrentMemberQuery
        Dim flag As Boolean
        If (Me.Count <= 0) Then
            Return False
        Else
            For Each MyItem In Me
                flag = MyItem.PanelID.ToUpper.Equals(Key.ToUpper)
                If flag Then
                    Return True
                End If
            Next
            Return False
        End If
    End Function
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As CurrentMemberQuery
        Get
            Dim MyItem As CurrentMemberQuery
            Dim flag As Boolean
            If Me.Count <= 0 Then Return Nothing
            For Each MyItem In Me
                flag = MyItem.PanelID.ToUpper.Equals(Mykey.ToUpper)
                If flag Then Return MyItem
            Next
            Return Nothing

        End Get
    End Property
End Class
'snapshot
Public Class SnapShotPivotQuery
    Inherits PivotQuery
    ''' <summary>
    ''' Passes the owning panel and the XML root node straight to PivotQuery and adds no behaviour
    ''' of its own.
    ''' </summary>
    Public Sub New(ByVal MyParent As ReportPanel, ByVal MyRootNode As System.Xml.XmlNode)
        MyBase.New(MyParent, MyRootNode)
    End Sub
End Class
