' Keeps a list of Server objects keyed by NetworkName, ignoring case. When duplicate checking
' applies and a server with the same name is already present, the Add overloads return that
' server's index and leave the list unchanged. Name lookups scan in list order, so with duplicates
' the first match wins.
Imports System
Imports System.Collections.Generic
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Constants

Namespace Connectors.Olap
Public Class Servers
    Inherits List(Of Server)
    Implements IBaseCollection


#Region " Construction "
    ''' <summary>
    ''' Each collection gets its own object ID from GuidHelper, and its short tooltip starts empty.
    ''' </summary>
    Public Sub New()
        mvarObjectID = GuidHelper.GetGUID(False, True)
        mvarShortTooltip = String.Empty
    End Sub
#End Region

#Region " IVSBaseCollection implementation "
    Protected mvarObjectID As String
    Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
        Get
            Return mvarObjectID
        End Get
    End Property

    Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
        Get
            Return ObjectTypeEnum.BaseCollection
        End Get
    End Property

    Public ReadOnly Property LongTooltip() As String Implements IBaseCollection.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    Protected mvarShortTooltip As String
    Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
        Get
            Return mvarShortTooltip
        End Get
    End Property

    Public Sub SetToolTip() Implements IBaseCollection.SetToolTip

    End Sub
#End Region

#Region " Custom List Implementation "
    ''' <summary>
    ''' A server whose NetworkName already exists, in any case, is not inserted. The result then
    ''' is the index of the server whose NetworkName matched.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As Server) As Integer
        '---
        Dim MyResult As Integer
        '---
        If Not Me.CheckingExistingItem(MyCategory.NetworkName) Then
            ' Inserting at Count appends the server, so Count - 1 is then the new item's index.
            Me.Insert(Me.Count, MyCategory)
            MyResult = Me.Count - 1
        Else
            ' Example: with "srv1" at index 0, adding a server named "SRV1" inserts nothing and
            ' returns 0.
            MyResult = Me.IndexOf(Me.Item(MyCategory.NetworkName))
        End If
        Return MyResult
    End Function

    Public Overloads Function Add(ByVal MyCategory As Server, ByVal MyCheck As Boolean) As Integer
        '---
        Dim MyCheckExisting As Boolean = False
        Dim MyNotExists As Boolean = False
        Dim MyResult As Integer
        '---
        MyCheckExisting = MyCheck
        ' With MyCheck False the server is appended even if its name already exists. The string
        ' Item lookup never reaches such a duplicate.
        If MyCheckExisting Then
            MyNotExists = Not Me.CheckingExistingItem(MyCategory.NetworkName)
            If MyNotExists Then
                Me.Insert(Me.Count, MyCategory)
                MyResult = Me.Count - 1
            Else
                MyResult = Me.IndexOf(Me.Item(MyCategory.NetworkName))
            End If
        Else
            Me.Insert(Me.Count, MyCategory)
            MyResult = Me.Count - 1
        End If
        Return MyResult
    End Function


    ''' <summary>
    ''' Both sides are uppercased, so "Srv1" equals "SRV1". An empty list returns False before Key
    ''' is used; otherwise a Nothing key or NetworkName raises a NullReferenceException.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count <= 0 Then Return False
        For Each MyItem As Server In Me
            Select Case MyItem.NetworkName.ToUpper.Equals(Key.ToUpper)
                Case True
                    Return True
                Case False
            End Select
        Next MyItem
        Return False
    End Function

    ''' <summary>
    ''' Adds a name lookup beside List's integer indexer, using the same uppercase comparison. It
    ''' returns Nothing when the list is empty or no name matches.
    ''' </summary>
    Public Overloads ReadOnly Default Property Item(ByVal Mykey As String) As Server
        Get
            If Me.Count <= 0 Then Return Nothing
            For Each MyItem As Server In Me
                Select Case MyItem.NetworkName.ToUpper.Equals(Mykey.ToUpper)
                    Case True
                        Return MyItem
                    Case False
                End Select
            Next MyItem
            Return Nothing
        End Get
    End Property
#End Region

End Class
End Namespace
