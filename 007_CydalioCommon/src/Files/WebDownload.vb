Imports System.Net
Imports System.IO
Imports System.Math
Namespace Files
    ''' <summary>
    ''' A class to download files from the web.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class WebDownload
#Region "Variables"
        ''' <summary>
        ''' This is a Structure held in a field, so the assignments through mvarDownLoadInfo change
        ''' the stored copy in place. Copying it to a local would detach the changes.
        ''' </summary>
        Private mvarDownLoadInfo As DownLoadInfo
        ''' <summary>
        ''' All events are raised on the download thread, not the caller's thread. Handlers that
        ''' touch UI controls must marshal back themselves.
        ''' </summary>
        Public Event DownloadStarted()
        ''' <summary>
        ''' ByteCount is the size of the chunk just read, Position the running total and Length the
        ''' server's ContentLength. The last event of a normal download has ByteCount 0.
        ''' </summary>
        Public Event DownloadProgress(ByVal ByteCount As Integer, ByVal Position As Integer, ByVal Length As Integer)
        Public Event DownloadComplete()
        Public Event DownloadError(ByVal ErrorMessage As String)
#End Region
#Region "Constructors"
        ''' <summary>
        ''' Initializes the downloadinfo.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()

            mvarDownLoadInfo = New DownLoadInfo
            ResetAll()

        End Sub
#End Region
#Region "Properties"
        ''' <summary>
        ''' Gets the status description of the last response.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public ReadOnly Property StatusDescription() As String
            Get
                Return mvarDownLoadInfo.StatusDescription
            End Get
        End Property
        ''' <summary>
        ''' Gets the status code of the last response.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public ReadOnly Property StatusCode() As String
            Get
                Return mvarDownLoadInfo.StatusCode
            End Get
        End Property
        ''' <summary>
        ''' Gets the remote host name of the last response.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public ReadOnly Property Server() As String
            Get
                Return mvarDownLoadInfo.RemoteHostName
            End Get
        End Property
        ''' <summary>
        ''' Gets the response uri of the last response.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public ReadOnly Property ResponseUri() As String
            Get
                Return mvarDownLoadInfo.ResponseURI
            End Get
        End Property
        ''' <summary>
        ''' Gets the protocol version of the last response.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public ReadOnly Property ProtocolVersion() As String
            Get
                Return mvarDownLoadInfo.ProtocolVersion
            End Get
        End Property
        ''' <summary>
        ''' Gets the http method of the last response.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public ReadOnly Property Method() As String
            Get
                Return mvarDownLoadInfo.Method
            End Get
        End Property
        ''' <summary>
        ''' Gets the last modified time of the last response.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public ReadOnly Property LastModified() As String
            Get
                Return mvarDownLoadInfo.LastModified
            End Get
        End Property
        ''' <summary>
        ''' Gets the content encoding of the last response.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public ReadOnly Property ContentEncoding() As String
            Get
                Return mvarDownLoadInfo.ContentEncoding
            End Get
        End Property
        ''' <summary>
        ''' Gets or sets the timeout for connecting.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(Integer), "10000")> Public Property Timeout() As Integer
            Get
                Return mvarDownLoadInfo.Timeout
            End Get
            Set(ByVal Value As Integer)
                mvarDownLoadInfo.Timeout = Value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets the referer to the specified page.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public Property Referer() As String
            Get
                Return mvarDownLoadInfo.Referer
            End Get
            Set(ByVal Value As String)
                mvarDownLoadInfo.Referer = Value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets a value indicating whether to keep the connection alive after a request has completed.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> Public Property KeepAlive() As Boolean
            Get
                Return mvarDownLoadInfo.KeepAlive
            End Get
            Set(ByVal Value As Boolean)
                mvarDownLoadInfo.KeepAlive = Value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets a value indicating whether the download should be aborted.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> Public Property Abort() As Boolean
            Get
                Return mvarDownLoadInfo.Abort
            End Get
            Set(ByVal Value As Boolean)
                mvarDownLoadInfo.Abort = Value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets the name of the downloadthread.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "WebDownload")> Public Property ThreadName() As String
            Get
                Return mvarDownLoadInfo.ThreadName
            End Get
            Set(ByVal Value As String)
                mvarDownLoadInfo.ThreadName = Value
            End Set
        End Property
        ''' <summary>
        ''' Gets the data from the remote file.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public ReadOnly Property FileData() As String
            Get
                Return mvarDownLoadInfo.FileData
            End Get
        End Property
        ''' <summary>
        ''' Gets the number of bytes read from the remote file.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(Integer), "0")> Public ReadOnly Property BytesRead() As Integer
            Get
                Return mvarDownLoadInfo.BytesRead
            End Get
        End Property
        ''' <summary>
        ''' Gets the type of the file that is downloaded.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "none")> Public ReadOnly Property FileType() As String
            Get
                Return mvarDownLoadInfo.FileType
            End Get
        End Property
        ''' <summary>
        ''' Gets the length of the file that is downloaded.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(Integer), "0")> Public ReadOnly Property FileLength() As Integer
            Get
                Return mvarDownLoadInfo.FileLength
            End Get
        End Property
        ''' <summary>
        ''' Gets the amount of bytes found in total of the file that is downloaded.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(Integer), "0")> Public ReadOnly Property FilePosition() As Integer
            Get
                Return mvarDownLoadInfo.FilePosition
            End Get
        End Property
        ''' <summary>
        ''' Gets or sets the remote file to download from.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public Property RemoteFile() As String
            Get
                Return mvarDownLoadInfo.RemoteFilename
            End Get
            Set(ByVal Value As String)
                mvarDownLoadInfo.RemoteFilename = Value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets the local file to save to.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(String), "")> Public Property LocalFile() As String
            Get
                Return mvarDownLoadInfo.LocalFilename
            End Get
            Set(ByVal Value As String)
                mvarDownLoadInfo.LocalFilename = Value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets the buffersize to use.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(Integer), "1024")> Public Property Buffersize() As Integer
            Get
                Return mvarDownLoadInfo.BufferSize
            End Get
            Set(ByVal Value As Integer)
                mvarDownLoadInfo.BufferSize = Value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets a value indicating whether the data should can be downloaded to file or not.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> Public Property ToFile() As Boolean
            Get
                ' DownloadToString and DownloadToFile overwrite this value, so setting it only
                ' matters for reading it back.
                Return mvarDownLoadInfo.TargetFilename
            End Get
            Set(ByVal Value As Boolean)
                mvarDownLoadInfo.TargetFilename = Value
            End Set
        End Property
#End Region
#Region "Public Methods"
        ''' <summary>
        ''' Resets the downloadinfo to it's default state.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ResetAll()
            ' Unlike ResetDownLoadInfo, this also restores the user settings to their defaults.
            ' ThreadName is left untouched.
            mvarDownLoadInfo.StatusDescription = ""
            mvarDownLoadInfo.StatusCode = ""
            mvarDownLoadInfo.ResponseURI = ""
            mvarDownLoadInfo.Referer = ""
            mvarDownLoadInfo.ProtocolVersion = ""
            mvarDownLoadInfo.BytesRead = 0
            mvarDownLoadInfo.Timeout = 10000
            mvarDownLoadInfo.TargetFilename = False
            mvarDownLoadInfo.RemoteFilename = ""
            mvarDownLoadInfo.ContentEncoding = ""
            mvarDownLoadInfo.Method = ""
            mvarDownLoadInfo.FileType = "none"
            mvarDownLoadInfo.KeepAlive = False
            mvarDownLoadInfo.Abort = False
            mvarDownLoadInfo.FilePosition = 0
            mvarDownLoadInfo.RemoteHostName = ""
            mvarDownLoadInfo.FileLength = 0
            mvarDownLoadInfo.LastModified = ""
            mvarDownLoadInfo.LocalFilename = ""
            mvarDownLoadInfo.FileData = ""
            mvarDownLoadInfo.BufferSize = 1024
        End Sub
        ''' <summary>
        ''' Resets all variables except for those that have been set by the user.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ResetDownLoadInfo()
            ' This keeps the user settings: the remote and local file names, buffer size, timeout,
            ' referer, keep-alive, thread name and target mode. It clears Abort and FileData, so a
            ' new download neither starts aborted nor appends to the previous text.
            mvarDownLoadInfo.StatusDescription = ""
            mvarDownLoadInfo.StatusCode = ""
            mvarDownLoadInfo.ResponseURI = ""
            mvarDownLoadInfo.ProtocolVersion = ""
            mvarDownLoadInfo.BytesRead = 0
            mvarDownLoadInfo.ContentEncoding = ""
            mvarDownLoadInfo.Method = ""
            mvarDownLoadInfo.FileType = "none"
            mvarDownLoadInfo.Abort = False
            mvarDownLoadInfo.FilePosition = 0
            mvarDownLoadInfo.LastModified = ""
            mvarDownLoadInfo.FileData = ""
            mvarDownLoadInfo.RemoteHostName = ""
            mvarDownLoadInfo.FileLength = 0
        End Sub
        ''' <summary>
        ''' Downloads a file to a string in a seperate thread.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub DownloadToString()

            ' The target mode is fixed by the method called, so any earlier ToFile value is
            ' overridden.
            WaitForPreviousDownload()
            mvarDownLoadInfo.TargetFilename = False
            ResetDownLoadInfo()
            ' Each call first waits for any earlier download thread to finish, then starts a new
            ' thread that reads and writes mvarDownLoadInfo. The
            ' method returns immediately, before any data has arrived.
            mvarDownLoadInfo.ClientThread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf DownloadThread))
            mvarDownLoadInfo.ClientThread.Name = mvarDownLoadInfo.ThreadName
            mvarDownLoadInfo.ClientThread.Start()

        End Sub
        ''' <summary>
        ''' Downloads a file to a file name in a seperate thread.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub DownloadToFile()

            WaitForPreviousDownload()
            mvarDownLoadInfo.TargetFilename = True
            ResetDownLoadInfo()
            mvarDownLoadInfo.ClientThread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf DownloadThread))
            mvarDownLoadInfo.ClientThread.Name = mvarDownLoadInfo.ThreadName
            mvarDownLoadInfo.ClientThread.Start()

        End Sub
#End Region
#Region "Private Methods"
        Private Sub WaitForPreviousDownload()
            Dim Previous As System.Threading.Thread = mvarDownLoadInfo.ClientThread
            If Previous IsNot Nothing AndAlso Previous IsNot System.Threading.Thread.CurrentThread Then
                Previous.Join()
            End If
        End Sub
        Private Sub DownloadThread()

            Try
                Dim Buffer() As Byte
                Dim Request As HttpWebRequest
                Dim Response As HttpWebResponse
                Dim ResponseStream As Stream
                Dim HtmlBuffer As String
                Dim FileOut As FileStream
                Dim httpclient As HttpWebRequest
                Dim httpwebresponse As HttpWebResponse
                Dim TextDecoder As System.Text.Decoder = System.Text.Encoding.UTF8.GetDecoder()
                Dim Chars() As Char

                ' ResetDownLoadInfo clears Abort before the thread starts. So this only catches an
                ' Abort set between Start and this point, and it exits without raising any event.
                If (mvarDownLoadInfo.Abort = True) Then
                    Exit Sub
                End If
                ' ReDim takes the upper bound, so the buffer holds BufferSize + 1 bytes. With the
                ' default 1024 that is 1025 bytes, while each read below asks for at most 1023.
                ReDim Buffer(mvarDownLoadInfo.BufferSize)
                ReDim Chars(System.Text.Encoding.UTF8.GetMaxCharCount(mvarDownLoadInfo.BufferSize))

                Request = CType(WebRequest.Create(mvarDownLoadInfo.RemoteFilename), HttpWebRequest)
                httpclient = Request
                httpclient.KeepAlive = mvarDownLoadInfo.KeepAlive
                httpclient.Referer = mvarDownLoadInfo.Referer
                ' Timeout is in milliseconds and bounds only the wait for the response. Reads from
                ' the response stream are governed by ReadWriteTimeout, which is not set here.
                httpclient.Timeout = mvarDownLoadInfo.Timeout
                httpclient = Nothing

                ' GetResponse throws a WebException for error statuses such as 404, so the
                ' response properties below are filled only for successful responses. Failures
                ' arrive through DownloadError with those properties still reset.
                Response = CType(Request.GetResponse(), HttpWebResponse)
                Try
                ResponseStream = Response.GetResponseStream()
                httpwebresponse = Response
                mvarDownLoadInfo.ContentEncoding = httpwebresponse.ContentEncoding
                ' The date and time are formatted with the current culture's long patterns, for
                ' example a long date, then " at ", then a long time.
                mvarDownLoadInfo.LastModified = httpwebresponse.LastModified.ToLongDateString & " at " & httpwebresponse.LastModified.ToLongTimeString
                mvarDownLoadInfo.Method = httpwebresponse.Method
                mvarDownLoadInfo.ProtocolVersion = httpwebresponse.ProtocolVersion.ToString()
                mvarDownLoadInfo.ResponseURI = httpwebresponse.ResponseUri.ToString()
                mvarDownLoadInfo.RemoteHostName = httpwebresponse.Server
                ' This holds the enum name, for example "OK", not the numeric code.
                mvarDownLoadInfo.StatusCode = httpwebresponse.StatusCode.ToString()
                mvarDownLoadInfo.StatusDescription = httpwebresponse.StatusDescription
                httpwebresponse = Nothing
                ' ContentLength is -1 when the server sends no length, so FileLength can be -1.
                ' Progress handlers must not divide by it unchecked.
                mvarDownLoadInfo.FileLength = CType(Response.ContentLength, Integer)
                mvarDownLoadInfo.FileType = Response.ContentType

                RaiseEvent DownloadStarted()

                Do
                    ' Setting Abort stops the loop before the next read, and the stream is still
                    ' closed and DownloadComplete still raised. Listeners cannot tell an aborted
                    ' download from a finished one by events alone.
                    If (mvarDownLoadInfo.Abort = True) Then
                        Exit Do
                    End If
                    ' Every pass waits 100 ms, which caps throughput at one buffer per 100 ms.
                    ' With the default buffer that is 1023 bytes per pass, about 10 KB per second.
                    System.Threading.Thread.Sleep(100)

                    ' Each read asks for at most BufferSize - 1 bytes and may return fewer. A
                    ' return of 0 means the end of the stream and ends the loop. BytesRead is
                    ' overwritten on every pass, so after a full download it holds 0.
                    mvarDownLoadInfo.BytesRead = ResponseStream.Read(Buffer, 0, mvarDownLoadInfo.BufferSize - 1)
                    mvarDownLoadInfo.FilePosition = mvarDownLoadInfo.FilePosition + mvarDownLoadInfo.BytesRead

                    ' Only the first BytesRead bytes are decoded, which drops the stale bytes left
                    ' in the buffer by earlier, longer reads. The decoder keeps a character split
                    ' across reads until its remaining bytes arrive. When BytesRead is 0 this is
                    ' empty and nothing is appended.
                    HtmlBuffer = New String(Chars, 0, TextDecoder.GetChars(Buffer, 0, mvarDownLoadInfo.BytesRead, Chars, 0))
                    If mvarDownLoadInfo.TargetFilename = False Then
                        ' String concatenation copies the whole accumulated text on every chunk,
                        ' so cost grows with the square of the number of chunks for large
                        ' resources.
                        mvarDownLoadInfo.FileData = mvarDownLoadInfo.FileData & HtmlBuffer
                    Else
                        ' FileMode.Append creates the file if needed and never truncates it.
                        ' Downloading twice to the same LocalFile adds the second copy after the
                        ' first. The file is opened and closed on every chunk, including the final
                        ' zero-byte pass.
                        FileOut = New FileStream(mvarDownLoadInfo.LocalFilename, FileMode.Append, FileAccess.Write)
                        Try
                            FileOut.Write(Buffer, 0, mvarDownLoadInfo.BytesRead)
                        Finally
                            FileOut.Close()
                        End Try
                    End If

                    ' This is also raised for the final zero-byte read, so a handler sees Position
                    ' equal to the total once more.
                    RaiseEvent DownloadProgress(mvarDownLoadInfo.BytesRead, mvarDownLoadInfo.FilePosition, mvarDownLoadInfo.FileLength)

                Loop While (mvarDownLoadInfo.BytesRead <> 0)

                Finally
                    ' This is reached after a normal end, an Abort and an exception. An exception
                    ' then skips DownloadComplete and goes straight to DownloadError.
                    If ResponseStream IsNot Nothing Then ResponseStream.Close()
                    Response.Close()
                    Response = Nothing
                    ResponseStream = Nothing
                End Try

                RaiseEvent DownloadComplete()
            Catch ex As Exception
                ' The Catch also covers exceptions thrown by this class's own event handlers. A
                ' handler that throws during DownloadProgress or DownloadComplete is reported here
                ' as a DownloadError. ex.ToString() includes the exception type and stack trace,
                ' not just the message.
                RaiseEvent DownloadError(ex.ToString())
            End Try

        End Sub
#End Region
#Region "Classes & Structures"
        ''' <summary>
        ''' Structure used to hold information about the download.
        ''' </summary>
        ''' <remarks></remarks>
        Public Structure DownLoadInfo
            ''' <summary>
            ''' This holds both user settings and results of the last response. ResetAll and
            ''' ResetDownLoadInfo decide which fields survive between downloads.
            ''' </summary>
            Public RemoteFilename As String
            Public LocalFilename As String
            Public BufferSize As Integer
            Public FilePosition As Integer
            Public BytesRead As Integer
            Public FileLength As Integer
            Public TargetFilename As Boolean
            Public ThreadName As String
            Public Abort As Boolean
            Public ClientThread As System.Threading.Thread
            Public KeepAlive As Boolean
            Public Referer As String
            Public Timeout As Integer
            Public FileData As String
            Public FileType As String
            Public ContentEncoding As String
            Public LastModified As String
            Public Method As String
            Public ProtocolVersion As String
            Public ResponseURI As String
            Public RemoteHostName As String
            Public StatusCode As String
            Public StatusDescription As String
        End Structure
#End Region
    End Class

End Namespace
