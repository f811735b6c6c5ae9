Option Explicit On
Option Strict On

Imports System.Text

Namespace ErrorInfo
    ''' <summary>
    ''' Every record snapshots the call stack, the time and the identity at the moment it is
    ''' constructed, so it should be created at the point where the error is handled.
    ''' </summary>
    Public MustInherit Class VirtualErrorInfoBase
        Implements IErrorInfoBase

        ' Error log queue that processes the errors
        Public Shared StandardErrorLogQueue As ErrorLogQueue

        ' Application name
        Private mvarApplicationName As String

        ' Username
        Private mvarUsername As String

        ' Workstation name
        Private mvarWorkstationName As String

        ' User ID number
        Private mvarUserID As String

        ' Error date
        Private mvarDateTime As System.DateTime

        ' Error type
        Private mvarType As ErrorTypeEnum

        ' Error severity
        Private mvarSeverity As ErrorSeverityEnum

        ' Error source
        Private mvarSourceType As ErrorSourceEnum

        ' Error number
        Private mvarNumber As Integer

        ' Error stack trace
        Private mvarStackTrace As String

        ' Error description
        Private mvarDescription As String

        ' Error module
        Private mvarModuleName As String

        ' Error procedure
        Private mvarProcedureName As String

        ' Error source (e.g. file)
        Private mvarSource As String

        ' Help file for more information
        Private mvarHelpFile As String

        ' Help context
        Private mvarHelpContext As Long

#Region "Objects"
        ''' <summary>
        ''' Each derived class decides how a record is rendered for HTML, text, XML and structure
        ''' output.
        ''' </summary>
        Public MustOverride Function ToHtml() As String Implements IErrorInfoBase.ToHtml
        Public MustOverride Function ToText(ByVal LogTarget As ErrorLogTargetEnum) As String Implements IErrorInfoBase.ToText
        Public MustOverride Function ToXML() As String Implements IErrorInfoBase.ToXML
        Public MustOverride Function ToStructure() As IErrorInfoBase Implements IErrorInfoBase.ToStructure
        Protected MustOverride Sub Update()
#End Region

#Region " Constructor "
        ' Constructor
        Protected Sub New(ByVal Type As ErrorTypeEnum, ByVal Severity As ErrorSeverityEnum, _
                          ByVal Number As Integer, ByVal Description As String, ByVal ModuleName As String, ByVal Source As String)

            Dim myStackTrace As System.Diagnostics.StackTrace

            ' The trace must be created directly in this constructor and not in a helper.
            ' BuildStackTrace and GetProcedureName count frames from here: frame 0 is this
            ' constructor, frame 1 the derived constructor, frame 2 the code that created the
            ' record.
            myStackTrace = New System.Diagnostics.StackTrace(True)
            mvarStackTrace = BuildStackTrace(myStackTrace)
            mvarProcedureName = GetProcedureName(myStackTrace)

            ' This is local time taken from Now, not UTC.
            mvarDateTime = Now
            ' In this overload the workstation and user come from the running process.
            ' ApplicationName and UserID stay Nothing.
            mvarWorkstationName = System.Environment.MachineName
            mvarUsername = System.Environment.UserName
            mvarType = Type
            mvarSeverity = Severity
            mvarNumber = Number
            mvarDescription = Description
            mvarModuleName = ModuleName
            mvarSource = Source
            mvarSourceType = ErrorSourceEnum.External
        End Sub

        ' Constructor
        Protected Sub New(ByVal ApplicationName As String, ByVal Username As String, ByVal WorkstationName As String, _
                          ByVal UserID As String, ByVal Type As ErrorTypeEnum, ByVal Severity As ErrorSeverityEnum, _
                          ByVal Number As Integer, ByVal Description As String, ByVal ModuleName As String, ByVal Source As String)

            Dim myStackTrace As System.Diagnostics.StackTrace

            ' Every constructor starts the source type as External. Callers change it afterwards
            ' through ErrorSourceType.
            mvarDateTime = Now
            mvarSourceType = ErrorSourceEnum.External

            ' In this overload the identity values are taken as given and are not checked against
            ' the environment.
            mvarApplicationName = ApplicationName
            mvarWorkstationName = WorkstationName
            mvarUsername = Username
            mvarUserID = UserID
            mvarType = Type
            mvarSeverity = Severity
            mvarModuleName = ModuleName
            mvarNumber = Number
            mvarSource = Source
            mvarDescription = Description

            ' The stack is captured last in this constructor, but the frame offsets stay the same
            ' because the trace is still created directly here.
            myStackTrace = New System.Diagnostics.StackTrace(True)
            mvarStackTrace = BuildStackTrace(myStackTrace)
            mvarProcedureName = GetProcedureName(myStackTrace)

        End Sub

        ' Constructor
        Protected Sub New(ByVal Type As ErrorTypeEnum, ByVal Severity As ErrorSeverityEnum, _
                          ByVal [Exception] As System.Exception, ByVal ModuleName As String)

            Dim myStackTrace As System.Diagnostics.StackTrace

            myStackTrace = New System.Diagnostics.StackTrace(True)
            mvarStackTrace = BuildStackTrace(myStackTrace)
            mvarProcedureName = GetProcedureName(myStackTrace)

            mvarDateTime = Now
            ' In this overload the workstation and user come from the running process.
            ' ApplicationName and UserID stay Nothing.
            mvarWorkstationName = System.Environment.MachineName
            mvarUsername = System.Environment.UserName
            mvarType = Type
            mvarSeverity = Severity

            ' If this is an Exception, take over its details
            If [Exception] IsNot Nothing Then

                ' Load the given exception into Err so its values describe this exception
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError([Exception])

                ' Error number
                mvarNumber = Err.Number

                ' Error description
                mvarDescription = [Exception].Message

                ' If we have an Exception with an inner exception, 
                ' add the error message of the inner exception to
                ' our description too
                If [Exception].InnerException IsNot Nothing Then
                    ' Only one level of inner exception is added, on a new line. For example,
                    ' "Outer failed" with inner "Disk full" gives "Outer failed" + CrLf + "Disk
                    ' full".
                    mvarDescription &= vbCrLf & [Exception].InnerException.Message
                End If

                ' Error source, help file and context
                mvarSource = [Exception].Source
                ' The help file and context also come from Err, which now holds the given
                ' exception.
                mvarHelpFile = Err.HelpFile
                mvarHelpContext = Err.HelpContext
            End If

            ' The module name is set even when no exception is given.
            mvarModuleName = ModuleName
            mvarSourceType = ErrorSourceEnum.External

        End Sub

        ' Constructor
        Protected Sub New(ByVal ApplicationName As String, ByVal Username As String, ByVal WorkstationName As String, _
                          ByVal UserID As String, ByVal Type As ErrorTypeEnum, ByVal Severity As ErrorSeverityEnum, _
                          ByVal [Exception] As System.Exception, ByVal ModuleName As String)

            Dim myStackTrace As System.Diagnostics.StackTrace

            myStackTrace = New System.Diagnostics.StackTrace(True)
            mvarStackTrace = BuildStackTrace(myStackTrace)
            mvarProcedureName = GetProcedureName(myStackTrace)

            mvarDateTime = Now
            mvarApplicationName = ApplicationName
            mvarUsername = Username
            mvarWorkstationName = WorkstationName
            mvarUserID = UserID
            mvarType = Type
            mvarSeverity = Severity

            ' If this is an Exception, take over its details
            If [Exception] IsNot Nothing Then

                ' Load the given exception into Err so its values describe this exception
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError([Exception])

                ' Error number
                mvarNumber = Err.Number

                ' Error description
                mvarDescription = [Exception].Message

                ' If we have an Exception with an inner exception, 
                ' add the error message of the inner exception to
                ' our description too
                If [Exception].InnerException IsNot Nothing Then
                    ' Only the first inner exception is added, after a CrLf, and any deeper inner
                    ' exceptions are ignored.
                    mvarDescription &= vbCrLf & [Exception].InnerException.Message
                End If

                ' Error source, help file and context
                mvarSource = [Exception].Source
                mvarHelpFile = Err.HelpFile
                mvarHelpContext = Err.HelpContext
            End If

            mvarModuleName = ModuleName
            mvarSourceType = ErrorSourceEnum.External

        End Sub
#End Region

#Region "Shared Property - ErrorLogQueue"
        ' Error log queue
        Public Shared Property ErrorLogQueue() As ErrorLogQueue
            Get
                ' This property and the public StandardErrorLogQueue field share one storage
                ' location, which is common to all instances and derived classes.
                Return StandardErrorLogQueue
            End Get
            Set(ByVal value As ErrorLogQueue)
                StandardErrorLogQueue = value
            End Set
        End Property
#End Region

#Region "Shared read-only Property - IsLogEnabled"
        ' Indicates whether the error log is enabled
        Public Shared ReadOnly Property IsLogEnabled() As Boolean
            Get
                ' Logging counts as enabled as soon as any queue has been assigned. Setting the
                ' queue back to Nothing disables it for every record.
                Return (StandardErrorLogQueue IsNot Nothing)
            End Get
        End Property
#End Region

#Region "Property - ErrorSourceType"
        ' Error source class
        Public Property ErrorSourceType() As ErrorSourceEnum
            Get
                Return mvarSourceType
            End Get
            Set(ByVal value As ErrorSourceEnum)
                If mvarSourceType <> value Then
                    mvarSourceType = value
                End If
            End Set
        End Property
#End Region

#Region "Read-only Property - IsError"
        ' Tells if an error message is an error
        ' or just an information message
        Public ReadOnly Property IsError() As Boolean Implements IErrorInfoBase.IsError
            Get
                ' Only type values above 1 count as errors. Values 0 and 1, and any negative
                ' value, are treated as information.
                Return (CInt(mvarType) > 1)
            End Get
        End Property
#End Region

#Region "Read-only Property - ApplicationName"
        ' Name of the application that sent the message
        Public ReadOnly Property ApplicationName() As String Implements IErrorInfoBase.ApplicationName
            Get
                Return mvarApplicationName
            End Get
        End Property
#End Region

#Region "Read-only Property - Username"
        ' Name of the user that sent the message
        Public ReadOnly Property Username() As String Implements IErrorInfoBase.Username
            Get
                Return mvarUsername
            End Get
        End Property
#End Region

#Region "Property - WorkstationName"
        ' Name of the workstation of the user that sent the error
        Public ReadOnly Property WorkstationName() As String Implements IErrorInfoBase.WorkstationName
            Get
                Return mvarWorkstationName
            End Get
        End Property
#End Region

#Region "Read-only Property - UserID"
        ' The unique ID of the user. It is not used at the 
        ' moment. It is here for a future implementation.
        Public ReadOnly Property UserID() As String Implements IErrorInfoBase.UserID
            Get
                Return mvarUserID
            End Get
        End Property
#End Region

#Region "Read-only Property - DateTime"
        ' Date and time the error occurred
        Public ReadOnly Property [DateTime]() As System.DateTime Implements IErrorInfoBase.DateTime
            Get
                Return mvarDateTime
            End Get
        End Property
#End Region

#Region "Read-only Property - Type"
        ' Type of the error: critical error, information, warning, debug
        Public ReadOnly Property Type() As ErrorTypeEnum Implements IErrorInfoBase.Type
            Get
                Return mvarType
            End Get
        End Property
#End Region

#Region "Read-only Property - Severity"
        ' Severity of the error. Only few major errors in the program
        ' should be deemed serious.
        Public ReadOnly Property Severity() As ErrorSeverityEnum Implements IErrorInfoBase.Severity
            Get
                Return mvarSeverity
            End Get
        End Property
#End Region

#Region "Read-only Property - Number"
        ' Error number
        Public ReadOnly Property Number() As Integer Implements IErrorInfoBase.Number
            Get
                Return mvarNumber
            End Get
        End Property
#End Region

#Region "Read-only Property - StackTrace"
        ' The stack trace
        Public ReadOnly Property StackTrace() As String Implements IErrorInfoBase.StackTrace
            Get
                Return mvarStackTrace
            End Get
        End Property
#End Region

#Region "Read-only Property - Description"
        ' Description of the error
        Public ReadOnly Property Description() As String Implements IErrorInfoBase.Description
            Get
                Return mvarDescription
            End Get
        End Property
#End Region

#Region "Read-only Property - ModuleName"
        ' Application module where the error is raised
        Public ReadOnly Property ModuleName() As String Implements IErrorInfoBase.ModuleName
            Get
                Return mvarModuleName
            End Get
        End Property
#End Region

#Region "Read-only Property - ProcedureName"
        ' Application procedure where the error is raised
        Public ReadOnly Property ProcedureName() As String Implements IErrorInfoBase.ProcedureName
            Get
                Return mvarProcedureName
            End Get
        End Property
#End Region

#Region "Read-only Property - Source"
        ' Error source (e.g. File, Class etc.)
        Public ReadOnly Property Source() As String Implements IErrorInfoBase.Source
            Get
                Return mvarSource
            End Get
        End Property
#End Region

#Region "Property - HelpFile"
        ' Reference to the help file
        Public Property HelpFile() As String Implements IErrorInfoBase.HelpFile
            Get
                Return mvarHelpFile
            End Get
            Set(ByVal value As String)
                mvarHelpFile = value
            End Set
        End Property
#End Region

#Region "Property - HelpContext"
        ' Context of the help file
        Public Property HelpContext() As Long Implements IErrorInfoBase.HelpContext
            Get
                Return mvarHelpContext
            End Get
            Set(ByVal value As Long)
                mvarHelpContext = value
            End Set
        End Property
#End Region

#Region "Private Method - BuildStackTrace"
        ' Build the stack trace as a string
        Private Function BuildStackTrace(ByVal StackTrace As System.Diagnostics.StackTrace) As String

            Dim myResult As String
            Dim i As Integer
            Dim iCount As Integer
            Dim myText As String
            Dim mySB As StringBuilder

            mySB = New StringBuilder

            ' Frames 0 and 1 are skipped because they belong to constructors, and the last two,
            ' outermost frames are dropped. For example, FrameCount 10 keeps frames 2 to 7,
            ' labelled "Call 1" to "Call 6".
            iCount = StackTrace.FrameCount - 3
            i = 2
            ' If there are fewer than five frames, the loop does not run and the result is an
            ' empty string.
            While i <= iCount
                mySB.Append("Call " & CStr(i - 1) & vbCrLf & StackTrace.GetFrame(i).ToString())
                i += 1
            End While

            myText = mySB.ToString()
            myResult = myText
            Return myResult

        End Function
#End Region

#Region "Private Method - GetProcedureName"
        ' Get procedure name
        Private Function GetProcedureName(ByVal StackTrace As System.Diagnostics.StackTrace) As String

            Dim myResult As String

            ' Frame 2 is the caller of the derived constructor. The stack needs at least three
            ' frames here, because GetFrame returns Nothing for a missing index and GetMethod
            ' would then fail.
            myResult = StackTrace.GetFrame(2).GetMethod().Name
            Return myResult

        End Function
#End Region

#Region "Protected Friend Destructor"
        ' Destructor
        Protected Overrides Sub Finalize()
            MyBase.Finalize()
        End Sub
#End Region

    End Class
End Namespace
