' Keeps a database's cubes in a list and matches them by name without regard to case. The Add
' overloads append a cube at the end. When the name check runs and CheckingExistingItem finds a
' cube with the same name, Add appends nothing and returns that cube's position, found through the
' name lookup in Item and then IndexOf. Each collection gets its own object ID when it is built
' and holds the database passed to it.
Imports Cydalio.Common
Imports Cydalio.Common.Strings

Namespace Connectors.Olap
    Public Class Cubes
        Inherits List(Of Cube)
        Implements IBaseCollection

#Region " Member Variables "

        ''' <summary>
        ''' Set once in the constructor from GuidHelper and returned unchanged by ObjectID.
        ''' </summary>
        Protected mvarObjectID As String
        Protected mvarShortTooltip As String
        Private mvarDatabase As IDatabase

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Create a Cubes collection for a database.
        ''' </summary>
        Public Sub New(ByRef MyDatabase As IDatabase)
            MyBase.New()
            mvarObjectID = GuidHelper.GetGUID(False, True)
            mvarShortTooltip = String.Empty
            mvarDatabase = MyDatabase
        End Sub

#End Region

#Region " IBaseCollection "

        ''' <summary>
        ''' Return the unique key value for this object.
        ''' </summary>
        Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
            Get
                ObjectID = mvarObjectID
            End Get
        End Property

        ''' <summary>
        ''' Return the type of this object.
        ''' </summary>
        Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
            Get
                ObjectType = ObjectTypeEnum.BaseCollection
            End Get
        End Property

        ''' <summary>
        ''' Return the long tooltip for this object.
        ''' </summary>
        Public ReadOnly Property LongTooltip() As String Implements IBaseCollection.LongTooltip
            Get
                LongTooltip = String.Empty
            End Get
        End Property

        ''' <summary>
        ''' Return the short tooltip for this object.
        ''' </summary>
        Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
            Get
                ShortTooltip = mvarShortTooltip
            End Get
        End Property

        Public Sub SetToolTip() Implements IBaseCollection.SetToolTip
        End Sub


#End Region

        ''' <summary>
        ''' Add a Cube object to the collection.
        ''' </summary>
        ''' <param name="MyCategory"></param>
        Public Shadows Function Add(ByVal MyCategory As Cube) As Integer
            Dim MyIndex As Integer
            Dim Save As Boolean

            ' Names are compared ignoring case, so with "Sales" at position 0, adding a cube named
            ' "SALES" returns 0 and the count stays the same.
            Save = Not Me.CheckingExistingItem(MyCategory.Name)
            If Save Then
                ' Inserting at Count appends, so the new cube's position is Count - 1 once the
                ' insert has grown the list.
                Me.Insert(Me.Count, MyCategory)
                MyIndex = Me.Count - 1
            Else
                ' Nothing is inserted, and the result is the position of the cube whose name matched.
                MyIndex = Me.IndexOf(Me.Item(MyCategory.Name))
            End If
            Return MyIndex
        End Function

        ''' <summary>
        ''' With MyCheck set to False the cube is appended without the name check, so two cubes may
        ''' share a name, and the name lookup in Item only ever finds the first of them.
        ''' </summary>
        Public Shadows Function Add(ByVal MyCategory As Cube, ByVal MyCheck As Boolean) As Integer
            Dim MyIndex As Integer
            Dim Save As Boolean

            Save = MyCheck
            If Save Then
                Save = Not Me.CheckingExistingItem(MyCategory.Name)
                If Save Then
                    Me.Insert(Me.Count, MyCategory)
                    MyIndex = Me.Count - 1
                Else
                    MyIndex = Me.IndexOf(Me.Item(MyCategory.Name))
                End If
            Else
                Me.Insert(Me.Count, MyCategory)
                MyIndex = Me.Count - 1
            End If
            Return MyIndex
        End Function

        ''' <summary>
        ''' Applies ToUpper to both sides, so Key and every cube's Name must be set. An empty list
        ''' gives False without looping. Because it is Overridable, a derived collection can change
        ''' what counts as a duplicate for both Add overloads.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim MyItem As Cube
            Dim Save As Boolean

            Save = (Me.Count <= 0)
            If Not Save Then
                For Each MyItem In Me
                    Save = (MyItem.Name.ToUpper.Equals(Key.ToUpper))
                    If Save Then
                        CheckingExistingItem = True
                        Exit Function
                    End If
                Next
            End If

            Return False
        End Function

        ''' <summary>
        ''' Overloads the inherited integer indexer with a name lookup that walks the list in order.
        ''' It returns the first cube whose name matches ignoring case, or Nothing when none
        ''' matches.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Cube
            Get
                Dim MyItem As Cube
                Dim Save As Boolean

                Save = (Me.Count <= 0)
                If Save Then Return Nothing

                For Each MyItem In Me
                    Save = (MyItem.Name.ToUpper.Equals(Mykey.ToUpper))
                    If Save Then
                        Item = MyItem
                        Exit Property
                    End If
                Next

                Return Nothing
            End Get
        End Property

    End Class

End Namespace
