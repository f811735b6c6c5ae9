' Reads and writes whole text files through shared functions that catch exceptions, hand the
' failure back as an ApplicationError through the ByRef ErrorInfo argument, and close their
' streams in Finally.
Imports System.IO

Namespace Files

	''' <summary>
	''' Easy to use helper functions for File Manipulation.
	''' </summary>
	Public Class Helper

		''' <summary>
		''' Returns an empty string on failure, so an empty result can mean an empty file or an
		''' error; callers must check ErrorInfo.
		''' </summary>
		Public Shared Function ReadFile(ByVal Filename As String, ByRef ErrorInfo As Cydalio.Common.ErrorInfo.VirtualErrorInfoBase) As String
			Dim Response As String = ""
			' Cleared first so an ErrorInfo left from an earlier call is not mistaken for a
			' failure of this one.
			ErrorInfo = Nothing
			Dim SReader As System.IO.StreamReader = Nothing
			Dim FReader As System.IO.FileStream = Nothing
			Try
				Dim FInfo As System.IO.FileInfo = New System.IO.FileInfo(Filename)
				FReader = FInfo.OpenRead
				If FReader.CanRead Then
					SReader = New System.IO.StreamReader(FReader)
					Response = SReader.ReadToEnd
				End If
			Catch ex As Exception
				ErrorInfo = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.Exception, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Standard, ex, "Cydalio.Common.Files.Helper")
			Finally
				If Not SReader Is Nothing Then SReader.Close()
				If Not FReader Is Nothing Then FReader.Close()
			End Try
			Return Response
		End Function

		Public Shared Function WriteFile(ByVal Filename As String, ByVal FileData As String, ByRef ErrorInfo As Cydalio.Common.ErrorInfo.VirtualErrorInfoBase) As Boolean
			Dim SWriter As System.IO.StreamWriter = Nothing
			Dim FStream As System.IO.FileStream = Nothing
			ErrorInfo = Nothing
			Try
				' File.Create truncates an existing file or creates a new one.
				FStream = System.IO.File.Create(Filename)
				If FStream.CanWrite Then
					SWriter = New System.IO.StreamWriter(FStream)
					SWriter.Write(FileData)
				End If
				' True is returned before Finally runs, and buffered text reaches the file only
				' when SWriter.Close runs there.
				Return True
			Catch ex As Exception
				ErrorInfo = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.Exception, Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Standard, ex, "Cydalio.Common.Files.Helper")
				Return False
			Finally
				If Not SWriter Is Nothing Then SWriter.Close()
				If Not FStream Is Nothing Then FStream.Close()
			End Try
		End Function

	End Class

End Namespace
