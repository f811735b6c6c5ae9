Option Strict On
Option Explicit On
Option Infer On
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Data


Imports Cydalio.Common

Namespace Olap.Data

    ''' <summary>
    '''  Encapsulates the columns of an slicer or a filter
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Class SmartColumns : Inherits List(Of SmartColumn)

        Dim mvarSmartTable As SmartTable

        Friend Sub New(ByRef MySmartTable As SmartTable)
            mvarSmartTable = MySmartTable
        End Sub

        Public Shadows Function Clone(ByRef MySmartTable As SmartTable) As SmartColumns

            Dim res As SmartColumns = Nothing

            Dim tmp As SmartColumns = Nothing
            Dim MyColumn As Cydalio.Olap.Data.SmartColumn = Nothing

            Dim Enumerator As System.Collections.Generic.List(Of Cydalio.Olap.Data.SmartColumn).Enumerator
            Dim HasItems As Boolean

            If True Then
                tmp = New SmartColumns(MySmartTable)
                HasItems = Me.Count > 0
            End If

            If HasItems Then

                Enumerator = Me.GetEnumerator
                Do While Enumerator.MoveNext

                    MyColumn = Enumerator.Current

                    ' Each clone goes through Add, so the new list runs the name check again and
                    ' renumbers every column.
                    tmp.Add(MyColumn.Clone(MySmartTable))

                Loop

            End If

            res = tmp
            Return res

        End Function

        ''' <summary>Adds an item at the end of the list</summary>
        Public Overloads Function Add(ByVal MyCategory As Cydalio.Olap.Data.SmartColumn) As Int32

            Dim noItem As Boolean

            ' Names are compared without case, so "Sales" and "SALES" count as the same column.
            ' Reading ColumnName here may assign a generated name to an unnamed column.
            noItem = Not Me.CheckingExistingItem(MyCategory.ColumnName)

            ' An item with the same name is already
            ' on the list
            If Not noItem Then

                Return Me.IndexOf(Me.Item(MyCategory.ColumnName))

            End If

            MyCategory.SmartTable = mvarSmartTable

            ' Add the item to the list after all enought check
            ' had been made
            Insert(Me.Count, MyCategory)

            ' Every column is renumbered after each change, so Ordinal always equals the column's
            ' position in the list.
            Me.SetColumnOrdinals()

            ' Return the index of the inserted item
            Return Me.Count - 1

        End Function

        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Cydalio.Olap.Data.SmartColumn
            Get

                ' Check if the specified item is not
                ' on the list return a nothing value
                If Me.Count <= 0 Then
                    Return Nothing
                End If

                ' Define variables
                Dim MyItem As Cydalio.Olap.Data.SmartColumn

                ' Returns the first column whose name matches without regard to case.
                For Each MyItem In Me

                    ' Check if the specified key has been found

                    If MyItem.ColumnName.ToUpper.Equals(Mykey.ToUpper) Then
                        Return MyItem
                    End If

                Next

                Return Nothing

            End Get
        End Property

        ''' <summary>Check the existing item identifying it with its column name.</summary>
        ''' <remarks>Returns true if the item was found.</remarks>
        Public Function CheckingExistingItem(ByVal Key As String) As Boolean

            If Me.Count <= 0 Then

                Return False

            End If

            Dim MyItem As Cydalio.Olap.Data.SmartColumn

            For Each MyItem In Me

                ' Uses the same case-insensitive comparison as Item, so a name found here can also
                ' be read through Item.
                If MyItem.ColumnName.ToUpper.Equals(Key.ToUpper) Then
                    Return True
                End If

            Next

            Return False

        End Function

        ''' <summary>Removes an instance of Column from Category.</summary>
        Public Overloads Function Remove(ByVal item As Cydalio.Olap.Data.SmartColumn) As Boolean

            Dim result As Boolean

            result = MyBase.Remove(item)

            If result Then
                Me.SetColumnOrdinals()
            End If

            Return result

        End Function

        Public Overloads Sub RemoveAt(ByVal index As Int32)

            MyBase.RemoveAt(index)

            SetColumnOrdinals()

        End Sub

        Public Overloads Sub RemoveRange(ByVal index As Int32, ByVal count As Int32)

            MyBase.RemoveRange(index, count)

            SetColumnOrdinals()

        End Sub

        ''' <summary>
        ''' Ordinals start at 0 and follow list order, for example removing B from [A,B,C] leaves
        ''' A=0 and C=1. Only the members shown here renumber. Insert, AddRange and calls made
        ''' through a List(Of SmartColumn) reference leave the ordinals as they were.
        ''' </summary>
        Private Sub SetColumnOrdinals()

            Dim ColumnOrdinal As Integer

            ' An empty list has nothing to renumber.
            If Me.Count <= 0 Then
                Exit Sub
            End If

            ColumnOrdinal = 0

            Dim Enumerator As System.Collections.Generic.List(Of Cydalio.Olap.Data.SmartColumn).Enumerator
            Dim MyChampo As Cydalio.Olap.Data.SmartColumn

            Enumerator = Me.GetEnumerator
            Do While Enumerator.MoveNext
                MyChampo = Enumerator.Current

                MyChampo.Ordinal = ColumnOrdinal

                ColumnOrdinal += 1
            Loop

        End Sub

    End Class

    Public Class SmartColumn : Implements ISmartColumn

        Private mvarTag As Object
        ''' <summary>
        ''' Until DataType is set, a column is typed as Object.
        ''' </summary>
        Private mvarDataType As System.Type = GetType(System.Object)
        Private mvarColumnName As String
        Private mvarSmartTable As SmartTable
        Private mvarOrdinal As Int32

        Public Sub New()


        End Sub

        ''' <summary>
        ''' Clone method
        ''' </summary>
        ''' <param name="MySmartTable">
        ''' Contains the SmartTable that will hold the cloned column
        ''' </param>
        ''' <remarks>
        ''' </remarks>
        Public Function Clone(ByRef MySmartTable As SmartTable) As SmartColumn

            Dim res As SmartColumn = Nothing
            Dim tmp As SmartColumn = Nothing

            If True Then

                tmp = New SmartColumn()

                ' Tag is copied as a reference, so the clone and the source share a reference-type
                ' tag.
                tmp.Tag = mvarTag
                tmp.mvarDataType = mvarDataType
                ' Reading Me.ColumnName generates the source's name if it has none yet, so the
                ' source and its clone end up with the same name.
                tmp.ColumnName = Me.ColumnName
                tmp.mvarOrdinal = Me.Ordinal

                tmp.mvarSmartTable = MySmartTable

            End If

            res = tmp

            Return res

        End Function

        Public Property ColumnName() As String Implements ISmartColumn.ColumnName
            Get

                If String.IsNullOrEmpty(mvarColumnName) Then
                    ' An unnamed column gets a generated name the first time it is read, and keeps
                    ' it from then on, so reading the name never returns empty.
                    mvarColumnName = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
                End If

                Return mvarColumnName

            End Get
            Set(value As String)

                ' if the variable value is different then
                ' raise the flag to has been changed
                Dim HasBeenChanged As Boolean

                ' The comparison is case-sensitive, so changing only the case of a name still
                ' counts as a change. The names in SmartColumns are kept unique only when a column
                ' is added.
                HasBeenChanged = Not value.Equals(mvarColumnName)

                ' Do not continue if nothing has
                ' changed, saving some time and
                ' CPU cycles

                If Not HasBeenChanged Then
                    Exit Property
                End If

                mvarColumnName = value

            End Set

        End Property

        Public Property DataType() As System.Type Implements ISmartColumn.DataType
            Get
                Return mvarDataType
            End Get
            Set(ByVal value As System.Type)
                mvarDataType = value
            End Set
        End Property

        Public Property Ordinal() As Int32
            Get
                Return mvarOrdinal
            End Get
            Friend Set(ByVal value As Int32)
                mvarOrdinal = value
            End Set
        End Property

        Public Property SmartTable() As SmartTable
            Get
                Return mvarSmartTable
            End Get
            Friend Set(ByVal value As SmartTable)
                mvarSmartTable = value
            End Set
        End Property

        Public Property Tag() As Object Implements ISmartColumn.Tag
            Get
                Return mvarTag
            End Get
            Set(value As Object)
                mvarTag = value
            End Set
        End Property

    End Class

    ''' <summary>Encapsulates what will be shown in a
    ''' snapshot of the pivot.</summary>
    ''' <remarks></remarks>
    Public Class SnapshotCell
        Public Caption As String
        Public StaticCell As StaticCell
    End Class

    Public Class SnapshotCells : Inherits List(Of SnapshotCell)

    End Class
End Namespace
