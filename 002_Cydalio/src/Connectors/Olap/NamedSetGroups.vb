' Holds the named set groups of one cube as a list with case-insensitive lookup by name. Both Add
' overloads use CheckingExistingItem and the string indexer to return the index of an existing
' group with the same name instead of appending a second one. Each collection gets an object ID
' from GuidHelper when it is constructed. The tooltip members satisfy IBaseCollection:
' ShortTooltip stays empty and LongTooltip is always empty.
Imports System.Collections.Generic

Imports Cydalio.Common
Imports Cydalio.Common.Strings


Namespace Connectors.Olap


    Public Class NamedSetGroups

        Inherits List(Of NamedSetGroup)


        Implements IBaseCollection


#Region "Construcvtors and destructors"

        ' MyCube argument is required 
        Public Sub New(ByVal MyCube As Cube)

            MyBase.New()

            mvarCube = MyCube
            mvarShortTooltip = String.Empty

            ' SetToolTip has an empty body, so this call leaves mvarShortTooltip as the empty
            ' string set just above.
            SetToolTip()

            ' Generated once per collection and never reassigned.
            mvarObjectID = GuidHelper.GetGUID(False, True)

        End Sub

#End Region

#Region "Private Variables"

        Protected mvarObjectID As String
        Protected mvarShortTooltip As String
        Protected mvarCube As Cube

#End Region

#Region "Properties"

        Public ReadOnly Property Cube() As Cube
            Get
                Return mvarCube
            End Get
        End Property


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

#Region "Public methods"

        Public Sub SetToolTip() Implements IBaseCollection.SetToolTip

        End Sub

        ''' <summary>
        ''' Example: if the list holds a group named "Session" at index 0, adding a group named
        ''' "SESSION" returns 0 and does not add it. A group with a new name is appended at Count,
        ''' so with one item already present it returns 1.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As NamedSetGroup) As Integer

            Dim result As Integer
            Dim mustAdd As Boolean

            mustAdd = Not CheckingExistingItem(MyCategory.Name)

            If mustAdd Then
                ' This would be the default way of adding an item if you were not checking for existing items
                Me.Insert(Me.Count, MyCategory)
                result = Me.Count - 1
            Else
                ' Looks up the stored group with the matching name and returns its position. The
                ' argument object itself is discarded.
                result = Me.IndexOf(Me.Item(MyCategory.Name))
            End If

            Return result

        End Function 'Add


        ''' <summary>
        ''' With MyCheck False the name lookup is skipped, so duplicate names can be appended. Later
        ''' lookups by name then return only the first of them.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As NamedSetGroup, ByVal MyCheck As Boolean) _
            As Integer

            Dim result As Integer
            Dim mustAdd, mustCheck As Boolean


            mustCheck = MyCheck

            If mustCheck Then
                mustAdd = Not CheckingExistingItem(MyCategory.Name)

                If mustAdd Then
                    ' This would be the default way of adding an item if you were not checking for existing items
                    Me.Insert(Me.Count, MyCategory)
                    result = Me.Count - 1
                Else
                    result = Me.IndexOf(Me.Item(MyCategory.Name))
                End If
            Else
                Me.Insert(Me.Count, MyCategory)
                result = Me.Count - 1
            End If

            Return result

        End Function 'Add


        ''' <summary>
        ''' Compares upper-cased names, so Key and every item's Name must not be Nothing. An empty
        ''' list returns False without scanning.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

            CheckingExistingItem = False

            If Me.Count <= 0 Then
                Return CheckingExistingItem
            End If

            For Each Item As NamedSetGroup In Me
                If Item.Name.ToUpper.Equals(Key.ToUpper) Then
                    CheckingExistingItem = True
                    Exit For
                End If
            Next

        End Function 'CheckingExistingItems


#End Region

        ''' <summary>
        ''' Linear scan that returns the first group whose upper-cased name matches, or Nothing if
        ''' none does. Overloads keeps the inherited integer indexer of List available alongside
        ''' this string key.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As NamedSetGroup
            Get

                Item = Nothing

                If Me.Count <= 0 Then
                    Return Item
                End If

                For Each mv_Item As NamedSetGroup In Me
                    If mv_Item.Name.ToUpper.Equals(Mykey.ToUpper) Then
                        Return mv_Item
                    End If
                Next

                Return Item

            End Get

        End Property

#Region "Private methods"

#End Region

    End Class

End Namespace
