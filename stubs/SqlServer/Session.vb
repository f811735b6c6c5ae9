' Stand-in (see README.md) for SQL Server's TDS 7.4 side of one client connection: PRELOGIN (encryption not
' supported), LOGIN7 with a SQL login, SQL batches and RPC calls (sp_executesql and stored procedures, with output
' parameters). Only the message and data types that SqlClient sends for this program are read.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports Mono.Data.Sqlite

Friend Class Session

    Private Const PacketSize As Integer = 4096
    Private Shared ReadOnly Ansi As Encoding = GetAnsi()

    Private ReadOnly mClient As TcpClient
    Private ReadOnly mStream As NetworkStream
    Private mDatabase As String
    Private mConnection As SqliteConnection

    Public Sub New(ByVal client As TcpClient)
        mClient = client
        mStream = client.GetStream()
    End Sub

    Private Shared Function GetAnsi() As Encoding
        Try
            Return Encoding.GetEncoding(1252)
        Catch ex As Exception
            Return Encoding.GetEncoding(28591)
        End Try
    End Function

    Public Sub Run()
        Try
            Do
                Dim type As Integer
                Dim message As Byte() = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Dim reply As New Tokens
                SyncLock Gate
                    Select Case type
                        Case &H12 : PreLogin(reply)
                        Case &H10 : If Not Login(message, reply) Then Send(reply) : Exit Do
                        Case &H1 : Batch(message, reply)
                        Case &H3 : Rpc(message, reply)
                        Case &H6 : reply.Done(&H20, 0, 0)  ' attention: nothing runs in the background
                        Case Else : reply.Done(0, 0, 0)
                    End Select
                End SyncLock
                Send(reply)
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.WriteLine("Session ended: " & ex.ToString())
        Finally
            If mConnection IsNot Nothing Then mConnection.Dispose()
            mClient.Close()
        End Try
    End Sub

    ' Reads the packets of one message (up to the end-of-message status); Nothing when the client has gone.
    Private Function ReadMessage(ByRef type As Integer) As Byte()
        Dim body As New MemoryStream
        Do
            Dim header(7) As Byte
            If Not ReadExactly(header) Then Return Nothing
            type = header(0)
            Dim data((header(2) * 256 + header(3)) - 8 - 1) As Byte
            If Not ReadExactly(data) Then Return Nothing
            body.Write(data, 0, data.Length)
            If (header(1) And 1) = 1 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal buffer As Byte()) As Boolean
        Dim offset As Integer = 0
        While offset < buffer.Length
            Dim count As Integer = mStream.Read(buffer, offset, buffer.Length - offset)
            If count <= 0 Then Return False
            offset += count
        End While
        Return True
    End Function

    ' Sends a tabular result (type 4), split into packets.
    Private Sub Send(ByVal reply As Tokens)
        Dim data As Byte() = reply.ToArray()
        Dim offset As Integer = 0
        Dim packet As Integer = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last As Boolean = offset + size >= data.Length
            Dim frame(size + 7) As Byte
            frame(0) = 4
            frame(1) = CByte(If(last, 1, 0))
            frame(2) = CByte((size + 8) >> 8)
            frame(3) = CByte((size + 8) And 255)
            ' Bytes 4 and 5, which carry the SPID in SQL Server's packets, stay zero here.
            frame(6) = CByte(packet And 255)
            Array.Copy(data, offset, frame, 8, size)
            mStream.Write(frame, 0, frame.Length)
            offset += size
            packet += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Sub PreLogin(ByVal reply As Tokens)
        ' Options: version (6 bytes), encryption = ENCRYPT_NOT_SUP, instance, thread id, MARS; then the terminator.
        Dim options As Byte()() = {New Byte() {11, 0, 8, 52, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim offset As Integer = options.Length * 5 + 1
        For i As Integer = 0 To options.Length - 1
            reply.Byte(i) : reply.BigEndian16(offset) : reply.BigEndian16(options(i).Length)
            offset += options(i).Length
        Next
        reply.Byte(&HFF)
        For Each value As Byte() In options
            reply.Bytes(value)
        Next
    End Sub

    Private Function Login(ByVal message As Byte(), ByVal reply As Tokens) As Boolean
        Dim user As String = LoginText(message, 40, False)
        Dim password As String = LoginText(message, 44, True)
        Dim database As String = LoginText(message, 68, False)
        ' An empty database name falls back to master; SQL Server uses the login's default
        ' database instead.
        If String.IsNullOrEmpty(database) Then database = "master"

        If Not Catalog.CheckLogin(user, password) Then
            reply.Failure(18456, 14, "Login failed for user '" & user & "'.")
            Return False
        End If
        If Not Catalog.Exists(database) Then
            reply.Failure(4060, 11, "Cannot open database """ & database & """ requested by the login. The login failed.")
            Return False
        End If
        mDatabase = database
        mConnection = Catalog.Open(database)

        reply.EnvChange(1, database, "master")
        reply.EnvChangeBytes(7, Tokens.Collation)
        ' Always 4096 bytes, whatever packet size LOGIN7 asked for, while SQL Server usually
        ' grants the client's request.
        reply.EnvChange(4, PacketSize.ToString(), PacketSize.ToString())
        Dim ack As New Tokens
        ack.Byte(1)
        ack.Bytes(New Byte() {&H74, 0, 0, 4})
        ack.BVarChar("Microsoft SQL Server")
        ack.Bytes(New Byte() {11, 0, 8, 52})
        reply.Token(&HAD, ack)
        reply.Done(0, 0, 0)
        Return True
    End Function

    ' A LOGIN7 string: offset and length (in characters) at the given place; the password is decoded as the
    ' protocol obfuscates it (each byte XOR A5, then its halves swapped).
    Private Shared Function LoginText(ByVal message As Byte(), ByVal place As Integer, ByVal password As Boolean) As String
        Dim offset As Integer = BitConverter.ToUInt16(message, place)
        Dim length As Integer = BitConverter.ToUInt16(message, place + 2) * 2
        Dim data(length - 1) As Byte
        Array.Copy(message, offset, data, 0, length)
        If password Then
            For i As Integer = 0 To length - 1
                Dim b As Integer = data(i) Xor &HA5
                data(i) = CByte(((b << 4) And &HF0) Or (b >> 4))
            Next
        End If
        Return Encoding.Unicode.GetString(data)
    End Function

    Private Sub Batch(ByVal message As Byte(), ByVal reply As Tokens)
        Dim start As Integer = CInt(BitConverter.ToUInt32(message, 0))  ' ALL_HEADERS
        Dim sql As String = Encoding.Unicode.GetString(message, start, message.Length - start)
        Console.WriteLine(mDatabase & "> " & sql)
        Try
            Dim affected As Integer
            Dim results As List(Of ResultSet) = Catalog.RunBatch(mConnection, mDatabase, sql, New Dictionary(Of String, Object), affected)
            For Each result As ResultSet In results
                reply.Result(result, &HFD, True)
            Next
            ' One DONE closes the whole batch with the total count, where SQL Server sends one per
            ' statement, with the more-results bit set until the last.
            reply.Done(If(results.Count = 0 AndAlso affected >= 0, &H10, 0), &HC1, Math.Max(affected, 0))
        Catch ex As Exception
            reply.ErrorMessage(ex)
            reply.Done(2, &HC1, 0)
        End Try
    End Sub

    Private Sub Rpc(ByVal message As Byte(), ByVal reply As Tokens)
        Dim reader As New ParameterReader(message, CInt(BitConverter.ToUInt32(message, 0)), Ansi)
        Dim name As String = reader.ProcedureName()
        Dim parameters As New List(Of Parameter)
        While reader.More
            parameters.Add(reader.NextParameter())
        End While
        Console.WriteLine(mDatabase & "> RPC " & name)

        Dim values As New Dictionary(Of String, Object)
        Dim outputs As New Dictionary(Of String, Object)
        Try
            Dim results As List(Of ResultSet)
            If name = "sp_executesql" Then
                For i As Integer = 2 To parameters.Count - 1
                    values(parameters(i).Name) = parameters(i).Value
                Next
                ' The declaration string in parameter 1 is not read, so values are bound as they
                ' arrived, where SQL Server converts them to the declared types.
                results = Catalog.RunBatch(mConnection, mDatabase, CStr(parameters(0).Value), values)
            Else
                For Each p As Parameter In parameters
                    values(p.Name) = p.Value
                    ' A uniqueidentifier output starts as a new GUID and @success as true, whereas
                    ' SQL Server passes the client's own value into every output parameter.
                    If p.IsOutput Then outputs(p.Name) = If(p.Type = &H24, CObj(Guid.NewGuid()), If(p.Name = "@success", CObj(True), p.Value))
                Next
                results = Catalog.RunProcedure(mConnection, name, values, outputs)
            End If
            For Each result As ResultSet In results
                reply.Result(result, &HFF, True)
            Next
            ' Always 0, where SQL Server returns the procedure's RETURN value.
            reply.ReturnStatus(0)
            Dim ordinal As Integer = 0
            For Each p As Parameter In parameters
                If p.IsOutput AndAlso outputs.ContainsKey(p.Name) Then reply.ReturnValue(ordinal, p, outputs(p.Name))
                ordinal += 1
            Next
            reply.Done(0, &HE0, 0, &HFE)
        Catch ex As Exception
            reply.ErrorMessage(ex)
            reply.Done(2, &HE0, 0, &HFE)
        End Try
    End Sub

End Class

' An RPC parameter as the client sent it: name, output flag, TDS type and its length, the value.
Friend Class Parameter
    Public Name As String
    Public IsOutput As Boolean
    Public Type As Integer
    Public Length As Integer
    Public Value As Object
End Class

' Reads an RPC request body after ALL_HEADERS.
Friend Class ParameterReader

    Private ReadOnly mData As Byte()
    Private mPlace As Integer
    Private ReadOnly mAnsi As Encoding

    Public Sub New(ByVal data As Byte(), ByVal place As Integer, ByVal ansi As Encoding)
        mData = data
        mPlace = place
        mAnsi = ansi
    End Sub

    Public ReadOnly Property More As Boolean
        Get
            Return mPlace < mData.Length AndAlso mData(mPlace) <> &H80 AndAlso mData(mPlace) <> &HFF
        End Get
    End Property

    Private Function U8() As Integer
        mPlace += 1
        Return mData(mPlace - 1)
    End Function

    Private Function U16() As Integer
        mPlace += 2
        Return BitConverter.ToUInt16(mData, mPlace - 2)
    End Function

    Private Function Take(ByVal count As Integer) As Byte()
        Dim data(count - 1) As Byte
        Array.Copy(mData, mPlace, data, 0, count)
        mPlace += count
        Return data
    End Function

    Public Function ProcedureName() As String
        Dim length As Integer = U16()
        Dim name As String
        If length = &HFFFF Then
            Dim id As Integer = U16()
            ' SQL Server knows more of these well-known ids; here every id but 10 becomes sp_ plus
            ' its number and is looked up as a stored procedure.
            name = If(id = 10, "sp_executesql", "sp_" & id.ToString())
        Else
            name = Encoding.Unicode.GetString(Take(length * 2))
        End If
        U16()  ' option flags
        Return name
    End Function

    Public Function NextParameter() As Parameter
        Dim p As New Parameter
        p.Name = Encoding.Unicode.GetString(Take(U8() * 2))
        p.IsOutput = (U8() And 1) = 1
        p.Type = U8()
        Select Case p.Type
            Case &H26, &H68, &H24, &H6D, &H6F, &H6E  ' INTN, BITN, GUIDN, FLTN, DATETIMN, MONEYN
                p.Length = U8()
                Dim size As Integer = U8()
                p.Value = If(size = 0, DBNull.Value, FixedValue(p.Type, Take(size)))
            Case &H6A, &H6C  ' DECIMALN, NUMERICN
                p.Length = U8()
                U8()
                Dim scale As Integer = U8()
                Dim size As Integer = U8()
                If size = 0 Then
                    p.Value = DBNull.Value
                Else
                    Dim sign As Integer = U8()
                    Dim raw As Byte() = Take(size - 1)
                    Dim magnitude As Decimal = 0
                    For i As Integer = raw.Length - 1 To 0 Step -1
                        magnitude = magnitude * 256 + raw(i)
                    Next
                    p.Value = If(sign = 1, 1, -1) * magnitude / CDec(Math.Pow(10, scale))
                End If
            Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD  ' varchar, char, nvarchar, nchar, varbinary, binary
                p.Length = U16()
                If p.Type <> &HA5 AndAlso p.Type <> &HAD Then Take(5)  ' collation
                Dim raw As Byte() = If(p.Length = &HFFFF, ReadPlp(), ReadShort())
                If raw Is Nothing Then
                    p.Value = DBNull.Value
                ElseIf p.Type = &HE7 OrElse p.Type = &HEF Then
                    p.Value = Encoding.Unicode.GetString(raw)
                ElseIf p.Type = &HA7 OrElse p.Type = &HAF Then
                    p.Value = mAnsi.GetString(raw)
                Else
                    p.Value = raw
                End If
            Case Else
                ' Types outside this list, such as date, datetime2 or text, are refused here but
                ' accepted by SQL Server.
                Throw New NotSupportedException("The stand-in does not read parameters of TDS type 0x" & p.Type.ToString("X2") & ".")
        End Select
        Return p
    End Function

    Private Function ReadShort() As Byte()
        Dim size As Integer = U16()
        Return If(size = &HFFFF, Nothing, Take(size))
    End Function

    Private Function ReadPlp() As Byte()
        Dim total As ULong = BitConverter.ToUInt64(mData, mPlace)
        mPlace += 8
        If total = ULong.MaxValue Then Return Nothing
        Dim body As New MemoryStream
        Do
            Dim chunk As Integer = CInt(BitConverter.ToUInt32(mData, mPlace))
            mPlace += 4
            If chunk = 0 Then Exit Do
            body.Write(Take(chunk), 0, chunk)
        Loop
        Return body.ToArray()
    End Function

    Private Shared Function FixedValue(ByVal type As Integer, ByVal raw As Byte()) As Object
        Select Case type
            Case &H26
                Select Case raw.Length
                    Case 1 : Return CInt(raw(0))
                    Case 2 : Return CInt(BitConverter.ToInt16(raw, 0))
                    Case 4 : Return BitConverter.ToInt32(raw, 0)
                    Case Else : Return BitConverter.ToInt64(raw, 0)
                End Select
            Case &H68 : Return raw(0) <> 0
            Case &H24 : Return New Guid(raw)
            Case &H6D : Return If(raw.Length = 4, CDbl(BitConverter.ToSingle(raw, 0)), BitConverter.ToDouble(raw, 0))
            Case &H6E
                If raw.Length = 4 Then Return BitConverter.ToInt32(raw, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(raw, 0)) << 32) Or BitConverter.ToUInt32(raw, 4)) / 10000D
            Case Else  ' DATETIMN
                If raw.Length = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(raw, 0)).AddMinutes(BitConverter.ToUInt16(raw, 2))
                Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(raw, 0)).AddMilliseconds(BitConverter.ToUInt32(raw, 4) * 10 / 3.0)
        End Select
    End Function

End Class
