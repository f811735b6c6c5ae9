Imports Cydalio.Common.ErrorInfo
Imports System.Data.Common
Imports System.Data.OleDb

''' --------------------------------------------------------------------------------------------------
''' <summary>Return Value class for database queries</summary>
''' Project       : PowerPanels
''' Class Name    : PPReturn
''' <remarks>Class is serialized to be sent to the client side</remarks>
''' --------------------------------------------------------------------------------------------------
Public Class PPReturn
    Implements IPPReturn
    Protected mvarDataSet As DataSet
    Protected mvarParameterCount As Integer
    Protected mvarParameters As PPParameters
    Protected mvarRecordsAffected As Integer
    Protected mvarExtraData As Object
    Protected mvarIsSucess As Boolean

    Protected mvarLastError As Cydalio.Common.ErrorInfo.ApplicationError
    '''--------------------------------------------------------------------------------
    ''' <summary>Returns the first DataTable</summary>
    ''' <returns>The First DataTable</returns>
    '''--------------------------------------------------------------------------------
    Public ReadOnly Property DataTable() As DataTable Implements IPPReturn.DataTable
        Get
            ' Nothing until a PrepareDataSet call has added a table, for example after a Nothing
            ' or unsupported reader.
            If Me.DataSet Is Nothing OrElse Me.DataSet.Tables Is Nothing OrElse Me.DataSet.Tables.Count <= 0 Then
                Return Nothing
            Else
                Return Me.DataSet.Tables(0)
            End If
        End Get
    End Property
    '''--------------------------------------------------------------------------------
    ''' <summary>Returns the result dataset</summary>
    ''' <returns>The Resultant dataset</returns>
    '''--------------------------------------------------------------------------------
    Public ReadOnly Property DataSet() As System.Data.DataSet Implements IPPReturn.DataSet
        Get
            ' Created on first access, so DataSet is never Nothing. DataTable and IsDataAvailable
            ' return Nothing or False only because no table or no row exists.
            If mvarDataSet Is Nothing Then
                mvarDataSet = New DataSet
            End If
            Return mvarDataSet
        End Get
    End Property
    '''--------------------------------------------------------------------------------
    ''' <summary>Returns or sets User Exra Data</summary>
    ''' <remarks>Can be used to add custom information by the custom RDBS types</remarks>
    '''--------------------------------------------------------------------------------
    Public Overridable Property ExtraData() As Object Implements IPPReturn.ExtraData
        Get
            Return mvarExtraData
        End Get
        Set(ByVal Value As Object)
            mvarExtraData = Value
        End Set
    End Property
    '''--------------------------------------------------------------------------------
    ''' <summary>Returns or sets the number of parameters returned</summary>
    ''' <remarks>Can be used for while returning data</remarks>
    '''--------------------------------------------------------------------------------
    Public Overridable Property ParameterCount() As Integer Implements IPPReturn.ParameterCount
        Get
            Return mvarParameterCount
        End Get
        Set(ByVal Value As Integer)
            ' Stored as given; nothing in this class keeps it in step with the number of items in
            ' Parameters.
            mvarParameterCount = Value
        End Set
    End Property
    '''--------------------------------------------------------------------------------
    ''' <summary>Returns a collection of parameters returned</summary>
    ''' <remarks>Can be used for while returning data</remarks>
    '''--------------------------------------------------------------------------------
    Public Overridable Property Parameters() As PPParameters Implements IPPReturn.Parameters
        Get
            ' An empty collection is created on demand, so assigning Nothing and reading again
            ' yields a new empty collection rather than Nothing.
            If mvarParameters Is Nothing Then
                mvarParameters = New PPParameters
            End If
            Return mvarParameters
        End Get
        Set(ByVal Value As PPParameters)
            mvarParameters = Value
        End Set
    End Property
    '''--------------------------------------------------------------------------------
    ''' <summary>Returns or sets the number of rows affected by INSERT, DELETE or ROP</summary>
    ''' <remarks>Can be used for while returning data</remarks>
    '''--------------------------------------------------------------------------------
    Public Overridable Property RecordsAffected() As Integer Implements IPPReturn.RecordsAffected
        Get
            Return mvarRecordsAffected
        End Get
        Set(ByVal Value As Integer)
            ' Stored as given; the PrepareDataSet overloads do not set it.
            mvarRecordsAffected = Value
        End Set
    End Property
    '''--------------------------------------------------------------------------------
    ''' <summary>Returns if data is available</summary>
    ''' <remarks>Returns true if data was returned through a select query and false otherwise</remarks>
    ''' <returns>True if data is available and false otherwise</returns>
    '''--------------------------------------------------------------------------------
    Public ReadOnly Property IsDataAvailable() As Boolean Implements IPPReturn.IsDataAvailable
        Get
            ' Only the first table is tested. For tables built by the Oracle, OleDb and ODBC
            ' overloads the name row counts, so a query with no records still gives True whenever
            ' the reader returns a schema.
            If Me.DataSet Is Nothing OrElse Me.DataSet.Tables Is Nothing OrElse Me.DataSet.Tables.Count <= 0 Then
                Return False
            ElseIf Me.DataSet.Tables(0).Rows.Count <= 0 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    '''--------------------------------------------------------------------------------
    ''' <summary>Returns or sets if the process is succesful</summary>
    ''' <remarks>If true then the data is returned successfully</remarks>
    '''--------------------------------------------------------------------------------
    Public Property IsSucess() As Boolean Implements IPPReturn.IsSucess
        Get
            Return mvarIsSucess
        End Get
        Set(ByVal Value As Boolean)
            mvarIsSucess = Value
        End Set
    End Property

    '''--------------------------------------------------------------------------------
    ''' <summary>Prepares the data set from the SqlDataReader object to be ready to be returned</summary>
    ''' <remarks>Data is retrieved from the MySqlDataReader and saved in the DataSet</remarks>
    '''--------------------------------------------------------------------------------
    Protected Friend Overridable Sub PrepareDataSet(ByRef MySqlDataReader As Data.SqlClient.SqlDataReader)
        ' Unlike the other overloads, the DataSet is emptied before the null check and before
        ' reading. A Nothing reader or a failure midway therefore leaves no rows from an earlier
        ' call.
        Me.DataSet.Tables.Clear()
        If MySqlDataReader Is Nothing Then
            Exit Sub
        End If


        Try

            Dim fieldCount As Integer = MySqlDataReader.FieldCount
            Dim schemaTable As New DataTable

            Dim newColumn As DataColumn
            Dim j As Integer
            Dim nr As DataRow
            Dim RowLists() As Object 'used to store the rows
            Dim rl As Integer

            'Prepare columns
            For j = 1 To fieldCount
                ' Columns are added without names, so DataTable assigns Column1, Column2 and so
                ' on; callers must address values by position. Each takes the reader's type, so a
                ' value keeps its type (a GUID stays a Guid) rather than becoming a String.
                newColumn = New DataColumn
                newColumn.DataType = MySqlDataReader.GetFieldType(j - 1)
                schemaTable.Columns.Add(newColumn)
            Next
            'Prepare columns

            'Read the records
            Do While MySqlDataReader.Read
                ' A fresh array per record gives the new row its width; the loop below then
                ' overwrites every field with the reader value.
                ReDim RowLists(fieldCount - 1)
                nr = schemaTable.Rows.Add(RowLists)
                'Prepare row list
                For rl = 0 To fieldCount - 1
                    nr(rl) = MySqlDataReader(rl)
                Next
            Loop
            'Read the records

            Me.DataSet.Tables.Add(schemaTable)

        Catch ex As Exception
            Throw
        End Try
    End Sub
    '''--------------------------------------------------------------------------------
    ''' <summary>Prepares the data set from the OracleDataReader object to be ready to be returned</summary>
    ''' <remarks>Data is retrieved from the MySqlDataReader and saved in the DataSet</remarks>
    '''--------------------------------------------------------------------------------
    Protected Friend Overridable Sub PrepareDataSet(ByRef MySqlDataReader As Data.OracleClient.OracleDataReader)
        If MySqlDataReader Is Nothing Then
            Exit Sub
        End If

        ' Any exception ends the copy, skips the Clear and Add below and is passed on to the
        ' caller, so the DataSet keeps whatever it held before the call.
        Try
            'Get the number of columns
            Dim fieldCount As Integer = MySqlDataReader.FieldCount
            Dim schemaTable As New DataTable
            Dim newColumn As DataColumn
            Dim i As Integer

            'Prepare the data table
            Dim firstSchemaRaw As DataTable = MySqlDataReader.GetSchemaTable()
            'Add columns
            For i = 1 To fieldCount
                ' Unnamed columns get the default names Column1, Column2 and so on; the names from
                ' the schema go only into the first row.
                newColumn = New DataColumn
                schemaTable.Columns.Add(newColumn)
            Next i
            'Add columns




            If firstSchemaRaw Is Nothing OrElse _
                firstSchemaRaw.Rows Is Nothing OrElse _
                firstSchemaRaw.Rows.Count <= 0 Then
                'No records found. just return empty objects
            Else
                Dim RowLists() As Object 'used to store the rows
                Dim rl As Integer
                Dim nr As DataRow 'represent a new row

                ReDim RowLists(fieldCount - 1)
                ' This extra first row holds the column names, so reader records start at row
                ' index 1. A query with three records yields four rows here, while the
                ' SqlDataReader overload yields three.
                nr = schemaTable.Rows.Add(RowLists)

                'Loop each row in the schema table to write the column names into the first row of the new table
                Dim schemaRow As DataRow
                rl = 0
                For Each schemaRow In firstSchemaRaw.Rows
                    ' Takes the first field of each schema row. There is one schema row per result
                    ' column, in column order, so rl follows the column index.
                    nr(rl) = schemaRow(0)
                    rl = rl + 1
                Next
            End If


            ' Only the current result set is read; further result sets of the command are ignored,
            ' and the reader is left after its last record.
            Do While MySqlDataReader.Read
                'Prepare row list
                Dim RowLists(fieldCount - 1) As Object
                Dim nr As DataRow = schemaTable.Rows.Add(RowLists)
                'Prepare row list

                For rl As Integer = 0 To fieldCount - 1
                    nr(rl) = MySqlDataReader(rl)
                Next
            Loop

            'Clear existing tables
            Me.DataSet.Tables.Clear()
            ' Earlier tables are removed with their rows, so this table becomes the first and
            ' only one.
            Me.DataSet.Tables.Add(schemaTable)

        Catch ex As Exception
            Throw
        End Try
    End Sub
    '''--------------------------------------------------------------------------------
    ''' <summary>Prepares the data set from the OleDBDataReader object to be ready to be returned</summary>
    ''' <remarks>Data is retrieved from the MySqlDataReader and saved in the DataSet</remarks>
    '''--------------------------------------------------------------------------------
    Protected Friend Overridable Sub PrepareDataSet(ByRef MySqlDataReader As Data.OleDb.OleDbDataReader)
        If MySqlDataReader Is Nothing Then
            Exit Sub
        End If

        ' Any exception ends the copy, skips the Clear and Add below and is passed on to the
        ' caller, so the DataSet keeps its earlier contents.
        Try
            'Get the number of columns
            Dim fieldCount As Integer = MySqlDataReader.FieldCount
            Dim schemaTable As New DataTable
            Dim newColumn As DataColumn
            Dim i As Integer

            'Prepare the data table
            Dim firstSchemaRaw As DataTable = MySqlDataReader.GetSchemaTable()
            'Add columns
            For i = 1 To fieldCount
                newColumn = New DataColumn
                schemaTable.Columns.Add(newColumn)
            Next i
            'Add columns

            If firstSchemaRaw Is Nothing OrElse _
                firstSchemaRaw.Rows Is Nothing OrElse _
                firstSchemaRaw.Rows.Count <= 0 Then
                'No records found. just return empty objects
            Else
                Dim RowLists() As Object 'used to store the rows
                Dim rl As Integer
                Dim nr As DataRow 'represent a new row

                ReDim RowLists(fieldCount - 1)
                ' Same name row as in the Oracle overload, so record data starts at row index 1.
                nr = schemaTable.Rows.Add(RowLists)

                'Loop each row in the schema table to write the column names into the first row of the new table
                Dim schemaRow As DataRow
                rl = 0
                For Each schemaRow In firstSchemaRaw.Rows
                    nr(rl) = schemaRow(0)
                    rl = rl + 1
                Next
            End If


            Do While MySqlDataReader.Read
                'Prepare row list
                Dim RowLists(fieldCount - 1) As Object
                Dim nr As DataRow = schemaTable.Rows.Add(RowLists)
                'Prepare row list

                For rl As Integer = 0 To fieldCount - 1
                    nr(rl) = MySqlDataReader(rl)
                Next
            Loop

            'Clear existing tables
            Me.DataSet.Tables.Clear()
            ' Earlier tables are removed with their rows, so this table becomes the first and
            ' only one.
            Me.DataSet.Tables.Add(schemaTable)

        Catch ex As Exception
            Throw
        End Try
    End Sub
    '''--------------------------------------------------------------------------------
    ''' <summary>Prepares the data set from the ODBCDataReader object to be ready to be returned</summary>
    ''' <remarks>Data is retrieved from the MySqlDataReader and saved in the DataSet</remarks>
    '''--------------------------------------------------------------------------------
    Protected Friend Overridable Sub PrepareDataSet(ByRef MySqlDataReader As Data.Odbc.OdbcDataReader)
        If MySqlDataReader Is Nothing Then
            Exit Sub
        End If

        ' Any exception ends the copy, skips the Clear and Add below and is passed on to the
        ' caller, so the DataSet keeps its earlier contents.
        Try
            'Get the number of columns
            Dim fieldCount As Integer = MySqlDataReader.FieldCount
            Dim schemaTable As New DataTable
            Dim newColumn As DataColumn
            Dim i As Integer

            'Prepare the data table
            Dim firstSchemaRaw As DataTable = MySqlDataReader.GetSchemaTable()
            'Add columns
            For i = 1 To fieldCount
                newColumn = New DataColumn
                schemaTable.Columns.Add(newColumn)
            Next i
            'Add columns

            If firstSchemaRaw Is Nothing OrElse _
                firstSchemaRaw.Rows Is Nothing OrElse _
                firstSchemaRaw.Rows.Count <= 0 Then
                'No records found. just return empty objects
            Else
                Dim RowLists() As Object 'used to store the rows
                Dim rl As Integer
                Dim nr As DataRow 'represent a new row

                ReDim RowLists(fieldCount - 1)
                ' Same name row as in the Oracle overload, so record data starts at row index 1.
                nr = schemaTable.Rows.Add(RowLists)

                'Loop each row in the schema table to write the column names into the first row of the new table
                Dim schemaRow As DataRow
                rl = 0
                For Each schemaRow In firstSchemaRaw.Rows
                    nr(rl) = schemaRow(0)
                    rl = rl + 1
                Next
            End If


            Do While MySqlDataReader.Read
                'Prepare row list
                Dim RowLists(fieldCount - 1) As Object
                Dim nr As DataRow = schemaTable.Rows.Add(RowLists)
                'Prepare row list

                For rl As Integer = 0 To fieldCount - 1
                    nr(rl) = MySqlDataReader(rl)
                Next
            Loop

            'Clear existing tables
            Me.DataSet.Tables.Clear()
            ' Earlier tables are removed with their rows, so this table becomes the first and
            ' only one.
            Me.DataSet.Tables.Add(schemaTable)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    '''--------------------------------------------------------------------------------
    ''' <summary>Prepares the data set from any supported data reader object to be ready to be returned</summary>
    ''' <remarks>Data is retrieved from the reader and saved in the DataSet</remarks>
    '''--------------------------------------------------------------------------------
    Protected Friend Overridable Sub PrepareDataSet(ByRef MyReader As Object)
        ' A Nothing reader returns here without touching the DataSet, whereas calling the
        ' SqlDataReader overload directly with Nothing still empties it.
        If MyReader Is Nothing Then
            Exit Sub
        End If

        ' Matching is on the exact runtime type. A reader derived from one of these classes, or
        ' any other reader, falls through and leaves the DataSet unchanged.
        If MyReader.GetType Is GetType(Data.SqlClient.SqlDataReader) Then
            Me.PrepareDataSet(CType(MyReader, Data.SqlClient.SqlDataReader))
        ElseIf MyReader.GetType Is GetType(Data.OracleClient.OracleDataReader) Then
            Me.PrepareDataSet(CType(MyReader, Data.OracleClient.OracleDataReader))
        ElseIf MyReader.GetType Is GetType(Data.OleDb.OleDbDataReader) Then
            Me.PrepareDataSet(CType(MyReader, Data.OleDb.OleDbDataReader))
        ElseIf MyReader.GetType Is GetType(Data.Odbc.OdbcDataReader) Then
            Me.PrepareDataSet(CType(MyReader, Data.Odbc.OdbcDataReader))
        Else
            'THIS SHOULD NEVER OCCUR UNLESS A NEW DB VENDOR IS INTRODUCED
        End If
    End Sub


    '''--------------------------------------------------------------------------------
    ''' <summary>Returns and sets the last error</summary>
    '''--------------------------------------------------------------------------------
    Public Property LastError() As Cydalio.Common.ErrorInfo.ApplicationError Implements IPPReturn.LastError
        Get
            Return mvarLastError
        End Get
        Set(ByVal Value As Cydalio.Common.ErrorInfo.ApplicationError)
            mvarLastError = Value
        End Set
    End Property
End Class
