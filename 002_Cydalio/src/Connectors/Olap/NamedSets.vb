' Keeps an ordered list of NamedSet objects keyed by UniqueName, compared without regard to case,
' and exposes it through IBaseCollection with a per-instance object ID. Add appends a set only
' when its name is not already present, unless the overload's check is turned off, and otherwise
' returns the position of the existing entry. CheckingExistingItem and the string indexer use the
' same linear, upper-cased comparison, so they agree on what counts as a match.
Imports Cydalio.Connectors

Namespace Connectors.Olap

    Public Class NamedSets
        Inherits List(Of NamedSet)
        Implements IBaseCollection

#Region " Constructor  "

        Public Sub new()

            ' Each new collection gets its own ID from GuidHelper, and nothing in this class
            ' changes it afterwards.
            mvarObjectID = Common.Strings.GuidHelper.GetGUID(False, True)
            mvarShortTooltip = String.Empty

        End Sub
#End Region

#Region " Public properties "

        Protected mvarObjectID As String
        ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
            Get
                Return mvarObjectID
            End Get
        End Property

        ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
            Get
                Return ObjectTypeEnum.BaseCollection
            End Get
        End Property

        ReadOnly Property LongTooltip As String Implements IBaseCollection.LongTooltip
            Get
                Return String.Empty
            End Get
        End Property

        Protected mvarShortTooltip As String
        ReadOnly Property ShortTooltip As String Implements IBaseCollection.ShortTooltip
            Get
                Return mvarShortTooltip
            End Get
        End Property

        Sub SetToolTip() Implements IBaseCollection.SetToolTip

        End Sub
#End Region

        Public Overloads Function Add(ByVal MyCategory As NamedSet) As Integer

            Dim MyIndex As Integer
            ' The duplicate test uses the same case-insensitive match as the indexer, so "[Sales]"
            ' and "[SALES]" count as one name.
            If CheckingExistingItem(MyCategory.UniqueName) = False Then
                ' Inserting at Count appends, so the new item sits at Count - 1: with 3 items it
                ' goes to index 3, and 3 is returned.
                Insert(Count, MyCategory)
                MyIndex = Count - 1
            Else
                ' A duplicate is not added; the index of the first matching entry is returned
                ' instead, and the list is left unchanged.
                MyIndex = IndexOf(Item(MyCategory.UniqueName))
            End If
            Return MyIndex

        End Function
        Overloads Function Add(ByVal MyCategory As NamedSet, ByVal MyCheck As Boolean) As Integer

            Dim MyIndex As Integer
            If MyCheck = True Then
                If CheckingExistingItem(MyCategory.UniqueName) = False Then
                    Insert(Count, MyCategory)
                    MyIndex = Count - 1
                Else
                    MyIndex = IndexOf(Item(MyCategory.UniqueName))
                End If
            Else
                ' With MyCheck False no lookup is done, so duplicate names can be stored, and
                ' lookups by name then find only the first of them.
                Insert(Count, MyCategory)
                MyIndex = Count - 1
            End If
            Return MyIndex

        End Function

        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim MyValue As NamedSet
            If (Me.Count > 0) Then
                For Each MyValue In Me
                    ' Both sides are upper-cased before comparing; a Nothing key or UniqueName
                    ' raises an exception here rather than returning False.
                    If (MyValue.UniqueName.ToUpper().Equals(Key.ToUpper())) Then
                        Return True
                    End If
                Next MyValue
            End If
            Return False

        End Function

        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As NamedSet
            Get
                Dim MyValue As NamedSet
                If (Me.Count > 0) Then
                    For Each MyValue In Me
                        If (MyValue.UniqueName.ToUpper().Equals(Mykey.ToUpper())) Then
                            Return MyValue
                        End If
                    Next MyValue
                End If
                ' No match, including an empty list, yields Nothing.
                Return Nothing

            End Get
        End Property

    End Class
End Namespace
