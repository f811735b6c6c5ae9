Option Explicit On
Imports System.Data.SqlClient
Imports Cydalio.Olap.Data.Query

Namespace Olap.Data
''' <summary>
''' I contain a list of SmartRow objects for a particular
''' SmartTable object.
''' </summary>
''' <remarks></remarks>
Public Class SmartRows
	Inherits List(Of SmartRow)

	Private mvarSmartTable As SmartTable 'local variable to hold SmartTable object for which I hold a list of SmartRows

    Public Sub New(ByRef MySmartTable As SmartTable)
        'Set properties
        mvarSmartTable = MySmartTable
    End Sub

	Public Overloads Sub Add(ByVal MySmartRow As SmartRow)
		' Inserting at Count appends the row at the end.
		Insert(Count, MySmartRow)
    End Sub

    ''' <summary>
    ''' Values are in column order. A single array argument becomes the row's ItemArray itself, so
    ''' later changes to that array show up in the row.
    ''' </summary>
    Public Overloads Function Add(ByVal ParamArray MyValues() As Object) As SmartRow
        Dim AddSmartRow As SmartRow

        AddSmartRow = New SmartRow(mvarSmartTable)
        AddSmartRow.ItemArray = MyValues

        Me.Insert(Me.Count, AddSmartRow)

        Return AddSmartRow
    End Function

End Class
End Namespace
