' Keeps an ordered list of OLAP Level objects that can be looked up by UniqueName regardless of
' case, and supplies the identity and tooltip members of IBaseCollection. Both Add overloads ask
' CheckingExistingItem whether the name is already present. When it is, they find its position
' through the string Item property and IndexOf, so all three share the same upper-cased
' comparison. Only the two-argument Add called with MyCheck set to False can store a second level
' under an existing name.
Imports Cydalio.Common.Strings

Namespace Connectors.Olap
Public Class Levels
    Inherits List(Of Level)
    Implements IBaseCollection

    Protected mvarObjectID As String
    Protected mvarShortTooltip As String

    Sub New()
        ' Each collection gets its identifier once, here, and ObjectID returns that same value
        ' afterwards.
        mvarObjectID = GuidHelper.GetGUID(False, True)
        mvarShortTooltip = String.Empty

    End Sub

    ReadOnly Property ObjectID As String Implements IBaseCollection.ObjectID
        Get
            Return mvarObjectID
        End Get
    End Property

    ReadOnly Property ObjectType As ObjectTypeEnum Implements IBaseCollection.ObjectType
        Get
            Return ObjectTypeEnum.BaseCollection
        End Get
    End Property

    ReadOnly Property LongTooltip As String Implements IBaseCollection.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    ReadOnly Property ShortTooltip As String Implements IBaseCollection.ShortTooltip
        Get
            Return mvarShortTooltip
        End Get
    End Property

    Public Sub SetToolTip() Implements IBaseCollection.SetToolTip
    End Sub

    ''' <summary>
    ''' A level whose UniqueName already exists, ignoring case, is not added again; the index then
    ''' is that of the level whose UniqueName matched.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As Level) As Integer
        Dim Index As Integer
        Dim MyLNew As Boolean
        MyLNew = Not CheckingExistingItem(MyCategory.UniqueName)
        If MyLNew Then
            ' Inserting at Count appends, so the new level's index is Count - 1; with two levels
            ' already present, the new one lands at index 2.
            Insert(Me.Count, MyCategory)
            Index = Me.Count - 1
        Else
            Index = IndexOf(Item(MyCategory.UniqueName))
        End If
        Return Index
    End Function

Public Overloads Function Add(ByVal MyCategory As Level, ByVal MyCheck As Boolean) As Integer
        Dim Index As Integer
        Dim MyChk As Boolean
        Dim MyLNew As Boolean
        MyChk = MyCheck
        If MyChk Then
            MyLNew = Not CheckingExistingItem(MyCategory.UniqueName)
            If MyLNew Then
                Insert(Me.Count, MyCategory)
                Index = Me.Count - 1
            Else
                Index = IndexOf(Item(MyCategory.UniqueName))
            End If
        Else
            ' Skipping the name check lets duplicates in, and name lookups then reach only the
            ' earliest of them because the scans stop at the first match.
            Insert(Me.Count, MyCategory)
            Index = Me.Count - 1
        End If
        Return Index
    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim Found As Boolean
        Dim MyOneObject As Level
        With Me
            If Me.Count <= 0 Then
                Found = False
            Else
                For Each MyOneObject In Me
                    ' Both sides are upper-cased before comparing, so "Year" and "YEAR" count as
                    ' the same key.
                    Found = MyOneObject.UniqueName.ToUpper().Equals(Key.ToUpper())
                    If Found Then
                        Found = True
                        Return Found
                    End If
                Next MyOneObject
                Found = False
            End If
        End With
        Return Found
    End Function

    ''' <summary>
    ''' Returns the first level whose UniqueName matches Mykey ignoring case, or Nothing when the
    ''' list is empty or nothing matches; the inherited integer indexer stays available beside it.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Level
        Get
            Dim MyObject As Level
            Dim MyOneObject As Level
            With Me
                If Me.Count <= 0 Then
                    MyObject = Nothing
                Else
                    For Each MyOneObject In Me
                        If MyOneObject.UniqueName.ToUpper().Equals(Mykey.ToUpper()) Then
                            MyObject = MyOneObject
                            Return MyObject
                        End If
                    Next MyOneObject
                    MyObject = Nothing
                End If
            End With
            Return MyObject
        End Get
    End Property

End Class
End Namespace
