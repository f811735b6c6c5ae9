' Builds an application error record that puts itself on the error log queue as soon as it is
' built, and renders itself by wrapping its data in an ErrorInfoData object. Every constructor
' passes its values to the base class first and then calls Update.
Namespace ErrorInfo
    Public Class ApplicationError
        Inherits VirtualErrorInfoBase

#Region " Constructors "
        Public Sub New(ByVal Type As ErrorTypeEnum, ByVal Severity As ErrorSeverityEnum, ByVal Number As Integer, ByVal Description As String, ByVal ModuleName As String, ByVal Source As String)
            MyBase.New(Type, Severity, Number, Description, ModuleName, Source)
            ' Update runs only after the base constructor has set the fields, so the queue never
            ' gets a half-built error.
            Me.Update()
        End Sub
        Public Sub New(ByVal ApplicationName As String, ByVal Username As String, ByVal WorkstationName As String,
                        ByVal UserID As String, ByVal Type As ErrorTypeEnum, ByVal Severity As ErrorSeverityEnum,
                        ByVal Number As Integer, ByVal Description As String, ByVal ModuleName As String, ByVal Source As String)
            MyBase.New(ApplicationName, Username, WorkstationName, UserID, Type, Severity, Number, Description, ModuleName, Source)
            Me.Update()
        End Sub
        Public Sub New(ByVal Type As ErrorTypeEnum, ByVal Severity As ErrorSeverityEnum, ByVal [Exception] As System.Exception, ByVal ModuleName As String)
            MyBase.New(Type, Severity, [Exception], ModuleName)
            Me.Update()
        End Sub
#End Region

#Region " Public Properties "
#End Region

#Region " Public Methods "
        Public Overrides Function ToHtml() As String
            ' Each format call builds a new ErrorInfoData through ToStructure, so the output
            ' reflects the current values.
            Return Me.ToStructure.ToHtml()
        End Function
        Public Overrides Function ToText(ByVal LogTarget As ErrorLogTargetEnum) As String
            Return Me.ToStructure.ToText(LogTarget)
        End Function
        Public Overrides Function ToXML() As String
            Return Me.ToStructure.ToXML()
        End Function
        Public Overrides Function ToStructure() As IErrorInfoBase
            Return New ErrorInfoData(Me)
        End Function
#End Region

#Region " Protected Methods "
        Protected Overrides Sub Update()
            ' With no queue set, construction still succeeds and the error is simply not queued.
            If Not ErrorLogQueue Is Nothing Then
                'send error info to work queue
                Try
                    ' Any exception from Add is caught and dropped, so a logging failure never
                    ' escapes a constructor.
                    ErrorLogQueue.Add(Me)
                Catch ex As Exception
                End Try
            End If
        End Sub
#End Region

    End Class
End Namespace
