' Stand-in (see README.md) for SQL Server's replies: the TDS 7.4 tokens of a tabular result (ENVCHANGE, LOGINACK,
' COLMETADATA, ROW, RETURNSTATUS, RETURNVALUE, ERROR, DONE, DONEPROC, DONEINPROC). Column types follow the values:
' text as nvarchar(max), whole numbers as int or bigint, other numbers as float, bit, uniqueidentifier, datetime.
Imports System.IO
Imports System.Text
Imports Mono.Data.Sqlite

Friend Class Tokens

    Friend Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly mData As New MemoryStream

    Public Function ToArray() As Byte()
        Return mData.ToArray()
    End Function

    Public Sub [Byte](ByVal value As Integer)
        mData.WriteByte(CByte(value And 255))
    End Sub

    Public Sub Bytes(ByVal value As Byte())
        mData.Write(value, 0, value.Length)
    End Sub

    Public Sub BigEndian16(ByVal value As Integer)
        [Byte](value >> 8) : [Byte](value)
    End Sub

    Public Sub UInt16(ByVal value As Integer)
        Bytes(BitConverter.GetBytes(CUShort(value And &HFFFF)))
    End Sub

    Public Sub Int32(ByVal value As Integer)
        Bytes(BitConverter.GetBytes(value))
    End Sub

    Public Sub BVarChar(ByVal value As String)
        [Byte](value.Length) : Bytes(Encoding.Unicode.GetBytes(value))
    End Sub

    Public Sub UsVarChar(ByVal value As String)
        UInt16(value.Length) : Bytes(Encoding.Unicode.GetBytes(value))
    End Sub

    ' A token with a two-byte length before its body.
    Public Sub Token(ByVal type As Integer, ByVal body As Tokens)
        Dim data As Byte() = body.ToArray()
        [Byte](type) : UInt16(data.Length) : Bytes(data)
    End Sub

    Public Sub EnvChange(ByVal type As Integer, ByVal newValue As String, ByVal oldValue As String)
        Dim body As New Tokens
        body.Byte(type) : body.BVarChar(newValue) : body.BVarChar(oldValue)
        Token(&HE3, body)
    End Sub

    Public Sub EnvChangeBytes(ByVal type As Integer, ByVal newValue As Byte())
        Dim body As New Tokens
        body.Byte(type) : body.Byte(newValue.Length) : body.Bytes(newValue) : body.Byte(0)
        Token(&HE3, body)
    End Sub

    Public Sub Done(ByVal status As Integer, ByVal command As Integer, ByVal count As Long, Optional ByVal type As Integer = &HFD)
        [Byte](type) : UInt16(status) : UInt16(command) : Bytes(BitConverter.GetBytes(count))
    End Sub

    Public Sub ErrorToken(ByVal number As Integer, ByVal severity As Integer, ByVal message As String)
        Dim body As New Tokens
        ' The error state is always 1, the server name always "SqlServer", the procedure name
        ' empty and the line number 1. SQL Server instead sends the state, its own name, the
        ' procedure and the line of the error raised.
        body.Int32(number) : body.Byte(1) : body.Byte(severity)
        body.UsVarChar(message) : body.BVarChar("SqlServer") : body.BVarChar("") : body.Int32(1)
        Token(&HAA, body)
    End Sub

    Public Sub Failure(ByVal number As Integer, ByVal severity As Integer, ByVal message As String)
        ErrorToken(number, severity, message)
        Done(2, 0, 0)
    End Sub

    ' What SQLite refused, as a SQL Server error of severity 16 (its first line is SQLite's "SQLite error").
    Public Sub ErrorMessage(ByVal ex As Exception)
        Dim lines As String() = ex.Message.Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        Dim message As String = If(TypeOf ex Is SqliteException AndAlso lines.Length > 1, lines(lines.Length - 1), ex.Message)
        Console.WriteLine("  error: " & message)
        ' Every exception is sent as error number 50000 at severity 16. SQL Server instead sends
        ' the number and severity of the particular error.
        ErrorToken(50000, 16, message)
    End Sub

    Public Sub ReturnStatus(ByVal value As Integer)
        [Byte](&H79) : Int32(value)
    End Sub

    ' An output parameter's value, in the type the client declared it with.
    Public Sub ReturnValue(ByVal ordinal As Integer, ByVal p As Parameter, ByVal v As Object)
        [Byte](&HAC) : UInt16(ordinal) : BVarChar(p.Name) : [Byte](1) : Int32(0) : UInt16(1)
        ' Declared types other than these five come back as nvarchar(4000), not in the type SQL
        ' Server would return for the parameter.
        Dim kind As Integer = If(p.Type = &H24 OrElse p.Type = &H68 OrElse p.Type = &H26 OrElse p.Type = &H6D OrElse p.Type = &H6F, p.Type, &HE7)
        TypeInfo(kind, If(kind = &H26, Math.Max(p.Length, 4), 0), False)
        Value(kind, If(kind = &H26, Math.Max(p.Length, 4), 0), v, False)
    End Sub

    ' COLMETADATA, a ROW per row and the DONE (or DONEINPROC) that counts them.
    Public Sub Result(ByVal result As ResultSet, ByVal doneType As Integer, ByVal more As Boolean)
        Dim count As Integer = result.Names.Count
        Dim kinds(count - 1) As Integer
        Dim sizes(count - 1) As Integer
        For i As Integer = 0 To count - 1
            KindOf(result, i, kinds(i), sizes(i))
        Next
        [Byte](&H81) : UInt16(count)
        For i As Integer = 0 To count - 1
            Int32(0) : UInt16(1)
            TypeInfo(kinds(i), sizes(i), True)
            BVarChar(result.Names(i))
        Next
        For Each row As Object() In result.Rows
            [Byte](&HD1)
            For i As Integer = 0 To count - 1
                Value(kinds(i), sizes(i), row(i), True)
            Next
        Next
        Done(&H10 Or If(more, 1, 0), &HC1, result.Rows.Count, doneType)
    End Sub

    ''' <summary>
    ''' Column types come from the row values, not from declared column types as with SQL Server. A
    ''' mix of integer and float values gives float, and any other mix or an all-null column gives
    ''' nvarchar(max). Decimal values are sent as float, not as decimal.
    ''' </summary>
    Private Shared Sub KindOf(ByVal result As ResultSet, ByVal column As Integer, ByRef kind As Integer, ByRef size As Integer)
        kind = 0 : size = 0
        For Each row As Object() In result.Rows
            Dim v As Object = row(column)
            Dim k As Integer, s As Integer = 0
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then
                k = &H26 : s = 4
            ElseIf TypeOf v Is Long Then
                k = &H26 : s = 8
            ElseIf TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then
                k = &H6D : s = 8
            ElseIf TypeOf v Is Boolean Then
                k = &H68 : s = 1
            ElseIf TypeOf v Is Guid Then
                k = &H24 : s = 16
            ElseIf TypeOf v Is DateTime Then
                k = &H6F : s = 8
            ElseIf TypeOf v Is Byte() Then
                k = &HA5
            Else
                k = &HE7
            End If
            If kind = 0 OrElse kind = k Then
                kind = k : size = Math.Max(size, s)
            ElseIf (kind = &H26 OrElse kind = &H6D) AndAlso (k = &H26 OrElse k = &H6D) Then
                kind = &H6D : size = 8
            Else
                kind = &HE7 : size = 0
            End If
        Next
        If kind = 0 Then kind = &HE7
    End Sub

    ' TYPE_INFO: text and binary as max (PLP) in result sets, text as nvarchar(4000) in return values.
    Private Sub TypeInfo(ByVal kind As Integer, ByVal size As Integer, ByVal max As Boolean)
        [Byte](kind)
        Select Case kind
            Case &HE7 : UInt16(If(max, &HFFFF, 8000)) : Bytes(Collation)
            Case &HA5 : UInt16(&HFFFF)
            Case &H24 : [Byte](16)
            Case &H68 : [Byte](1)
            Case &H6D, &H6F : [Byte](8)
            Case Else : [Byte](size)
        End Select
    End Sub

    Private Sub Value(ByVal kind As Integer, ByVal size As Integer, ByVal v As Object, ByVal max As Boolean)
        Dim isNull As Boolean = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case kind
            Case &HE7, &HA5
                If isNull Then
                    If max Then Bytes(BitConverter.GetBytes(ULong.MaxValue)) Else UInt16(&HFFFF)
                    Return
                End If
                Dim data As Byte() = If(kind = &HA5, CType(v, Byte()), Encoding.Unicode.GetBytes(Text(v)))
                If max Then
                    Bytes(BitConverter.GetBytes(CLng(data.Length)))
                    If data.Length > 0 Then Int32(data.Length) : Bytes(data)
                    Int32(0)
                Else
                    UInt16(data.Length) : Bytes(data)
                End If
                Return
        End Select
        If isNull Then [Byte](0) : Return
        Select Case kind
            Case &H26
                [Byte](size)
                If size = 4 Then Int32(Convert.ToInt32(v)) Else Bytes(BitConverter.GetBytes(Convert.ToInt64(v)))
            Case &H6D : [Byte](8) : Bytes(BitConverter.GetBytes(Convert.ToDouble(v)))
            Case &H68 : [Byte](1) : [Byte](If(Convert.ToBoolean(v), 1, 0))
            Case &H24 : [Byte](16) : Bytes(If(TypeOf v Is Guid, CType(v, Guid), Guid.Parse(Convert.ToString(v))).ToByteArray())
            Case &H6F
                Dim d As DateTime = Convert.ToDateTime(v)
                Dim since As TimeSpan = d - New DateTime(1900, 1, 1)
                [Byte](8) : Int32(CInt(Math.Floor(since.TotalDays)))
                Bytes(BitConverter.GetBytes(CUInt(Math.Round((since.TotalMilliseconds - Math.Floor(since.TotalDays) * 86400000.0) * 0.3))))
        End Select
    End Sub

    Private Shared Function Text(ByVal v As Object) As String
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss")
        If TypeOf v Is Double OrElse TypeOf v Is Decimal Then Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
        Return Convert.ToString(v)
    End Function

End Class
