' Stores OLAP objects in a list and looks them up by UniqueName, ignoring case. Add appends an
' item or, when checking is on, first calls CheckingExistingItem and returns the index of any item
' that already has the same UniqueName. That index comes from the Item(key) lookup followed by
' IndexOf. ObjectID and the short tooltip come from protected fields that subclasses are expected
' to fill, for example in an override of SetToolTip.
Namespace Connectors.Olap

Public MustInherit Class BaseCollection(Of T As IBaseObject)
    Inherits List(Of IBaseObject)
    Implements IBaseCollection

#Region "    Declaration    "

    ''' <summary>
    ''' Returned by ObjectID; nothing in this class assigns it.
    ''' </summary>
    Protected mvarObjectID As String
    ''' <summary>
    ''' Returned by ShortTooltip; it stays Nothing unless a subclass sets it.
    ''' </summary>
    Protected mvarShortTooltip As String

#End Region

#Region "    Properties    "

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

    Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
        Get
            Return mvarShortTooltip
        End Get
    End Property

#End Region

#Region "    Constructor Methods    "

    ''' <summary>
    ''' Does nothing here, so the short tooltip only gets a value when an override sets
    ''' mvarShortTooltip.
    ''' </summary>
    Public Overridable Sub SetToolTip() Implements IBaseCollection.SetToolTip
    End Sub

#End Region

#Region "    Public Methods    "

    ''' <summary>
    ''' Appends only when no item has the same UniqueName. Otherwise it returns the index of the
    ''' item that holds that UniqueName.
    ''' </summary>
    Public Function Add(ByVal MyCategory As T) As Integer
        ' Method 2 with checking
        If CheckingExistingItem(MyCategory.UniqueName) = False Then
            ' Inserting at Count appends, so Count - 1 is the new item's index.
            Insert(Count, MyCategory)
            Return Count - 1
        End If
        ' With "Sales" at 0 and "Cost" at 1, adding "sales" inserts nothing and returns 0.
        Return IndexOf(Item(MyCategory.UniqueName))
    End Function

    Public Function Add(ByVal MyCategory As T, ByVal MyCheck As Boolean) As Integer
        If MyCheck = True Then
            ' Method 2 with checking
            If CheckingExistingItem(MyCategory.UniqueName) = False Then
                Insert(Count, MyCategory)
                Return Count - 1
            End If
            Return IndexOf(Item(MyCategory.UniqueName))
        End If

        ' Method 1 without checking
        Insert(Count, MyCategory)
        Return Count - 1
    End Function

    ''' <summary>
    ''' Performs a linear scan that compares upper-cased names, so "Sales" and "SALES" count as the
    ''' same key. Returns False when the list is empty.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim MyScript As T
        Dim bolEval As Boolean
        Dim bolTest As Boolean  ' Typed answer to MyCollection.Exists() function

        With Me
            bolEval = CInt(.Count) > 0
            If bolEval = True Then
                For Each MyScript In Me
                    bolEval = MyScript.UniqueName.ToUpper.Equals(Key.ToUpper)
                    If bolEval = True Then
                        bolTest = True
                        Exit For
                    End If
                Next

                ' The scan exits as soon as bolEval is True, so False here means no item matched.
                If bolEval = False Then
                    bolTest = False
                End If
            End If
        End With

        Return bolTest
    End Function

    ''' <summary>
    ''' Returns the first item whose UniqueName matches Mykey, ignoring case, or Nothing when the
    ''' list is empty or has no match.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As IBaseObject
        Get
            Dim MyItem As IBaseObject
            Dim MyResultItem As IBaseObject
            Dim bolEval As Boolean

            With Me
                bolEval = CInt(.Count) > 0
                If bolEval = True Then
                    For Each MyItem In Me
                        bolEval = MyItem.UniqueName.ToUpper.Equals(Mykey.ToUpper)
                        If bolEval = True Then
                            MyResultItem = MyItem
                            Exit For
                        End If
                    Next
                    If bolEval = False Then
                        MyResultItem = Nothing
                    End If
                End If
            End With

            Return MyResultItem
        End Get
    End Property

#End Region

End Class

End Namespace
