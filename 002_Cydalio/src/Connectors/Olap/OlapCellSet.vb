' Loads the whole result of an IDataReader when the object is built, keeping the column names and
' each row as an Object array. In each row, database nulls become Nothing. Because the reader is
' consumed inside the constructor, the caller must pass it before its first Read.
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports Cydalio.Common.Sql.DataAccess
Imports Cydalio.Common.Sql.BusinessObjects
Imports Cydalio.Common.SqlMdx.EntitiesAndRelations.Abstraction
Imports Cydalio.Common.SqlMdx.ElementsAndMembers.Abstraction
Imports Cydalio.Common.SqlMdx.Collections.Abstraction
Imports Cydalio.Common.SqlMdx.Enumerations

Namespace Connectors.Olap

Public Class OlapCellSet

#Region "    Declaration    "

    Private mvarColumns As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Each element is one Object() row, in reader order and indexed like mvarColumns.
    ''' </summary>
    Private mvarRows As List(Of Object)

#End Region

#Region "    Properties    "

#End Region

#Region "    Constructor Methods    "

    Public Sub New(ByVal MyReader As IDataReader)
        MyBase.New()

        With Me
            mvarRows = New List(Of Object)
            .Read(MyReader)
        End With
    End Sub

#End Region

#Region "    Private Methods    "

    Private Sub Read(ByVal MyReader As IDataReader)
        Dim MyValues() As Object
        Dim BaseIndex As Integer
        Dim ValueIndex As Integer
        Dim TupleIndex As Integer
        Dim MaxBaseIndex As Integer
        Dim MaxValueIndex As Integer
        Dim MaxTupleIndex As Integer
        Dim bolEval As Boolean

        With Me
            ' When there are no fields, both lists stay empty and no rows are read.
            bolEval = MyReader.FieldCount <= 0
            If bolEval = True Then Exit Sub

            MaxBaseIndex = MyReader.FieldCount - 1
            For BaseIndex = 0 To MaxBaseIndex
                mvarColumns.Add(CStr(MyReader.GetName(BaseIndex)))
            Next

            bolEval = MyReader.Read()
            Do While bolEval
                ' A fresh array is needed for each row because the array itself is stored. Reusing
                ' one array would make every stored row show the last row's values.
                ReDim MyValues(MyReader.FieldCount - 1)
                MaxValueIndex = MyReader.FieldCount - 1
                For ValueIndex = 0 To MaxValueIndex
                    MyValues(ValueIndex) = New Object
                Next

                ' GetValues overwrites the placeholder objects with the current row's field
                ' values.
                MyReader.GetValues(MyValues)

                MaxTupleIndex = MyValues.Length - 1
                For TupleIndex = 0 To MaxTupleIndex
                    ' bolEval is reused here. It holds the null test only until the Read call
                    ' below resets it for the loop condition.
                    bolEval = IsDBNull(MyValues(TupleIndex))
                    If bolEval = True Then
                        ' Callers then test for Nothing instead of DBNull.
                        MyValues(TupleIndex) = Nothing
                    End If
                Next

                mvarRows.Add(MyValues)
                bolEval = MyReader.Read()
            Loop
        End With
    End Sub

    Private Sub PrepareDataTable(ByVal MyReader As IDataReader)
        Dim MyTable As DataTable
        Dim MyRow As DataRow
        Dim BaseIndex As Integer
        Dim bolEval As Boolean

        BaseIndex = 0
        MyTable = CType(MyReader.GetSchemaTable, DataTable)
        ' The count below only runs when the reader returns a schema table with at least one row.
        bolEval = Not (MyTable Is Nothing) AndAlso Not (MyTable.Rows Is Nothing) AndAlso CInt(MyTable.Rows.Count) > 0

        If bolEval = False Then GoTo EndSub

        For Each MyRow In MyTable.Rows
            BaseIndex += 1
        Next

EndSub:
        Return
    End Sub

#End Region
End Class

End Namespace
