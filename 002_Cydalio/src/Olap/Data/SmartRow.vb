Option Strict On
Option Explicit On
Imports Cydalio.Olap.Data.Query
Imports Cydalio.Olap.Data

Namespace Olap.Data
''' <summary>
''' A SmartRow holds the values of one row of a SmartTable.
''' </summary>
Public Class SmartRow
    Implements ISmartRow

#Region " Private Fields "
    Private mvarTag As Object
    Private mvarSmartTable As SmartTable 'global variable to hold SmartTable object reference
    Private mvarItemArray As Object()
#End Region

#Region " Constructors "

    ''' <summary>
    ''' Only Clone uses this constructor, and it sets the table itself.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Sub New(ByRef MySmartTable As SmartTable)
        'Set properties
        mvarSmartTable = MySmartTable
    End Sub

    Public Function Clone(ByRef MySmartTable As SmartTable) As SmartRow
        'Create a SmartRow object as a copy of this one
        Dim ItemArray() As Object
        Dim MyNewSmartRow As SmartRow

        'Create a new non-temporary SmartRow object
        MyNewSmartRow = New SmartRow
        'And give it all the properties of this one
        MyNewSmartRow.Tag = Me.Tag
        ' The copy is bound to the table passed in rather than this row's table, so it can belong
        ' to a different table.
        MyNewSmartRow.mvarSmartTable = MySmartTable

        ' The source row's ItemArray must be set before cloning; the copy gets an array of the
        ' same length.
        ReDim ItemArray(Me.ItemArray.Length - 1)
        With Me
            For i As Integer = .ItemArray.GetLowerBound(0) To .ItemArray.GetUpperBound(0)
                If .ItemArray(i) IsNot Nothing Then
                    ' Types are matched exactly with GetType Is, so a subclass of these types
                    ' falls through to Case Else and is copied as is.
                    Select Case True
                        Case (.ItemArray(i).GetType Is GetType(StaticHierarchy))
                            ItemArray(i) = CType(.ItemArray(i), StaticHierarchy).Clone
                        Case (.ItemArray(i).GetType Is GetType(StaticLevel))
                            ItemArray(i) = CType(.ItemArray(i), StaticLevel).Clone
                        Case (.ItemArray(i).GetType Is GetType(StaticMember))
                            ItemArray(i) = CType(.ItemArray(i), StaticMember).Clone
                        Case (.ItemArray(i).GetType Is GetType(StaticCell))
                            ItemArray(i) = CType(.ItemArray(i), StaticCell).Clone(False)
                        Case Else
                            ItemArray(i) = .ItemArray(i)
                    End Select
                End If
            Next
        End With

        MyNewSmartRow.mvarItemArray = ItemArray

        'Return it as a SmartRow object
        Clone = MyNewSmartRow
    End Function

#End Region

#Region " Public Properties for SmartRow Class "

    Default Public Property Item(ByVal MyColumnIndex As Integer) As Object
        Get
            Return mvarItemArray(MyColumnIndex)
        End Get
        Set(ByVal value As Object)
            mvarItemArray(MyColumnIndex) = value
        End Set
    End Property

    Default Public Property Item(ByVal MyColumnName As String) As Object
        Get
            Dim MySmartColumn As SmartColumn
            ' Nothing comes back when there is no table, no columns or no column of this name, as
            ' well as when the cell is empty.
            If Me.mvarSmartTable Is Nothing Then Return Nothing
            If Me.mvarSmartTable.SmartColumns.Count <= 0 Then Return Nothing
            MySmartColumn = CType(Me.mvarSmartTable.SmartColumns(MyColumnName), SmartColumn)
            ' The column's ordinal indexes ItemArray, so the array must be laid out in column
            ' order.
            If MySmartColumn Is Nothing Then Return Nothing Else Return Me.mvarItemArray(CType(MySmartColumn, SmartColumn).Ordinal)
        End Get
        Set(ByVal value As Object)

        End Set
    End Property

    Public Property Tag() As Object Implements ISmartRow.Tag
        Get
            Return mvarTag
        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property

    Public ReadOnly Property SmartTable() As SmartTable Implements ISmartRow.SmartTable

        Get
            SmartTable = mvarSmartTable
        End Get

    End Property

    Public Property ItemArray() As Object() Implements ISmartRow.ItemArray
        Get
            Return mvarItemArray
        End Get
        Set(ByVal value As Object())
            ' The array is stored as given, so later changes the caller makes to it show up in the
            ' row.
            mvarItemArray = value
        End Set
    End Property

#End Region

End Class
End Namespace
