' A list of LevelProperty entries that also carries the IBaseCollection identity and tooltip
' members, with lookups by name that ignore letter case. The constructor fixes the identifier
' once, and the description members only read state. The checked Add paths first call
' CheckingExistingItem and then, on a match, the string-keyed Item to report where the existing
' entry sits, so they never append a second entry whose name matches one already present.
' ItemByUniqueName runs the same kind of scan over UniqueName instead of Name.
Imports Cydalio.Common.Enumerations
Imports System
Imports Cydalio.Common.Strings

Namespace Connectors.Olap

Public Class LevelProperties
  Inherits List(Of LevelProperty)
  Implements IBaseCollection

#Region "Members"

  Protected mvarObjectID As String
  Protected mvarShortTooltip As String = String.Empty

#End Region

  Public Sub New()
    ' The identifier is set only here; ObjectID has no setter, so it stays the same for the
    ' collection's lifetime.
    mvarObjectID = GuidHelper.GetGUID(False, True)
  End Sub

  ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
    Get
      Return mvarObjectID
    End Get
  End Property

#Region " Description "

  ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
    Get
      Return ObjectTypeEnum.BaseCollection
    End Get
  End Property

  Public ReadOnly Property LongTooltip() As String Implements IBaseCollection.LongTooltip
    Get
                Return String.Empty
    End Get
  End Property

  Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
    Get
      Return mvarShortTooltip
    End Get
  End Property

  Public Sub SetToolTip() Implements IBaseCollection.SetToolTip

  End Sub

#End Region

#Region " CRUD functions "

    ''' <summary>
    ''' MyCategory must not be Nothing, since its Name is read first. Example: with entries "Color"
    ''' and "Size", adding one named "SIZE" inserts nothing and returns 1, while adding "Weight"
    ''' appends it and returns 2.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As LevelProperty) As Integer
        Dim MyPos As Integer = 0
        If Not CheckingExistingItem(MyCategory.Name) Then
            ' Inserting at Count appends at the end, so Count - 1 is the new entry's index.
            Insert(Me.Count, MyCategory)
            MyPos = Me.Count - 1
        Else
            ' When the name is already taken nothing is inserted, and the position is that of the
            ' entry whose name matched.
            MyPos = IndexOf(Item(MyCategory.Name))
        End If

        Return MyPos
    End Function

    ''' <summary>
    ''' With MyCheck False the name test is skipped, so an entry with a duplicate name can be
    ''' appended; lookups by name then find only the earlier one. Both branches assign MyPos, so the
    ''' initial -1 is never returned.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As LevelProperty, ByVal MyCheck As Boolean) As Integer
        Dim MyPos As Integer = -1

        If MyCheck Then
            If Not CheckingExistingItem(MyCategory.Name) Then
                Insert(Me.Count, MyCategory)
                MyPos = Me.Count - 1
            Else
                MyPos = IndexOf(Item(MyCategory.Name))
            End If
        Else
            Insert(Me.Count, MyCategory)
            MyPos = Me.Count - 1
        End If

        Return MyPos
  End Function

  Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
    Dim myReturn As Boolean = False
    If Not (Me.Count <= 0) Then
      For Each myitem As LevelProperty In Me
        ' Both sides are upper-cased, so "level" matches "LEVEL". The first match stops the scan.
        If myitem.Name.ToUpper.Equals(Key.ToUpper) Then
          myReturn = True
          Exit For
        End If
      Next
    End If
    Return myReturn
  End Function

#End Region

#Region " Search for functions "
#Region "Search functions"

  ''' <summary>
  ''' As the default property, props("Name") calls this. It returns the first entry in list order
  ''' whose Name matches ignoring case, or Nothing when none does or the list is empty.
  ''' </summary>
  Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As LevelProperty
    Get
      Dim myReturn As LevelProperty = Nothing
            If Not (Me.Count <= 0) Then
                For Each myitem As LevelProperty In Me
                    If myitem.Name.ToUpper.Equals(Mykey.ToUpper) Then
                        myReturn = myitem
                        Exit For
                    End If
                Next
                If myReturn Is Nothing Then
                    myReturn = Nothing
                End If
            Else
                myReturn = Nothing
            End If
            Return myReturn
        End Get
  End Property

    ''' <summary>
    ''' Not the default property, so it must be called by name. It returns the first
    ''' case-insensitive UniqueName match, or Nothing.
    ''' </summary>
    ReadOnly Property ItemByUniqueName(ByVal Mykey As String) As LevelProperty
        Get
            Dim myReturn As LevelProperty = Nothing
            If Not (Me.Count <= 0) Then
                For Each item As LevelProperty In Me
                    If item.UniqueName.ToUpper.Equals(Mykey.ToUpper) Then
                        myReturn = item
                        Exit For
                    End If
                Next
                If myReturn Is Nothing Then
                    myReturn = Nothing
                End If
            Else
                myReturn = Nothing
            End If
            Return myReturn
        End Get
    End Property


#End Region
#End Region


End Class
End Namespace
