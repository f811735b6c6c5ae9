' Holds a snapshot of one error report and renders it as a plain-text block, an XML fragment or a
' set of HTML table rows. The constructor copies every field from any IErrorInfoBase source, and
' after that only HelpFile and HelpContext can change. Each public To* method calls a Prepare*Data
' wrapper, which adds the outer header or enclosing tags around the per-field body built by the
' matching Prepare*LogData method. All three bodies turn Type and Severity into labels the same
' way. Only the text body splits Description into lines, and only it can leave out the stack
' trace.
Option Strict On
Option Explicit On

Imports System.Text

Namespace ErrorInfo

  ''' <summary>
  ''' Because this is a Structure, assigning it to another variable copies all of its fields, so
  ''' setting HelpFile or HelpContext on one copy leaves the other copies unchanged. When the value
  ''' is held through an IErrorInfoBase reference, the setter changes the boxed copy that reference
  ''' points to.
  ''' </summary>
  <Serializable()> Public Structure ErrorInfoData
    Implements IErrorInfoBase

#Region "Constants"
    ''' <summary>
    ''' This is the split point inside Description for the text body only. CChar keeps just its
    ''' first character, so a longer value here would still split on that one character.
    ''' </summary>
    Private Const MESSAGE_PART_DELIMITER As String = "|"
    ''' <summary>
    ''' Both tags already end in a line break, and PrepareXmlData appends another, so each tag is
    ''' followed by a blank line in the output.
    ''' </summary>
    Private Const TAG_ERROR_INFORMATION_LOG_START As String = "<ErrorInformationLog>" & vbCrLf
    Private Const TAG_ERROR_INFORMATION_LOG_END As String = "</ErrorInformationLog>" & vbCrLf
#End Region

#Region "Instance variables"
    Private mvarWorkstationName As String
    Private mvarUserName As String
    Private mvarApplicationName As String
    ''' <summary>
    ''' Formatted with the current culture's long date and long time patterns in all three outputs,
    ''' joined by " at ".
    ''' </summary>
    Private mvarDateTime As Date
    Private mvarUserID As String

    Private mvarType As ErrorTypeEnum
    Private mvarSeverity As ErrorSeverityEnum

    Private mvarNumber As Integer
    Private mvarDescription As String
    Private mvarSource As String
    Private mvarModuleName As String
    Private mvarProcedureName As String
    Private mvarStackTrace As String

    Private mvarHelpFile As String
    ''' <summary>
    ''' Declared as Long, whereas Number is an Integer; it is written with CStr in the text and XML
    ''' bodies and with ToString in the HTML body.
    ''' </summary>
    Private mvarHelpContext As Long
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Reads each property of the source once and stores the value, so later changes to the source
    ''' are not seen here. Passing Nothing fails with a NullReferenceException on the first property
    ''' read, before any field is set.
    ''' </summary>
    Public Sub New(ByVal ErrorInfo As IErrorInfoBase)
      'Location identifiers

      mvarWorkstationName = ErrorInfo.WorkstationName

      'User And application information
      mvarUserName = ErrorInfo.Username
      mvarApplicationName = ErrorInfo.ApplicationName
      mvarDateTime = ErrorInfo.DateTime
      mvarUserID = ErrorInfo.UserID

      'Error data
      mvarType = ErrorInfo.Type
      mvarSeverity = ErrorInfo.Severity
      mvarNumber = ErrorInfo.Number

      mvarDescription = ErrorInfo.Description
      mvarSource = ErrorInfo.Source

      'Module identifier
      mvarModuleName = ErrorInfo.ModuleName
      mvarProcedureName = ErrorInfo.ProcedureName

      mvarStackTrace = ErrorInfo.StackTrace

      mvarHelpFile = ErrorInfo.HelpFile
      mvarHelpContext = ErrorInfo.HelpContext
    End Sub
#End Region

#Region "Interface overrides"
    Public ReadOnly Property IsError() As Boolean Implements IErrorInfoBase.IsError
      Get
        ' Depends only on the numeric order of ErrorTypeEnum: any Type whose underlying value is
        ' above Information's counts as an error. Severity plays no part in the result.
        IsError = (Me.Type > ErrorTypeEnum.Information)
      End Get
    End Property

    Public ReadOnly Property UserID() As String Implements IErrorInfoBase.UserID
      Get
        UserID = mvarUserID
      End Get
    End Property

    Public ReadOnly Property Username() As String Implements IErrorInfoBase.Username
      Get
        Username = mvarUserName
      End Get
    End Property

    Public ReadOnly Property WorkstationName() As String Implements IErrorInfoBase.WorkstationName
      Get
        WorkstationName = mvarWorkstationName
      End Get
    End Property
    Public ReadOnly Property ApplicationName() As String Implements IErrorInfoBase.ApplicationName
      Get
        ApplicationName = mvarApplicationName
      End Get
    End Property
    Public ReadOnly Property DateTime() As Date Implements IErrorInfoBase.DateTime
      Get
        DateTime = mvarDateTime
      End Get
    End Property
    Public ReadOnly Property Type() As ErrorTypeEnum Implements IErrorInfoBase.Type
      Get
        Type = mvarType
      End Get
    End Property
    Public ReadOnly Property Number() As Integer Implements IErrorInfoBase.Number
      Get
        Number = mvarNumber
      End Get
    End Property
    Public ReadOnly Property Severity() As ErrorSeverityEnum Implements IErrorInfoBase.Severity
      Get
        Severity = mvarSeverity
      End Get
    End Property
    Public ReadOnly Property Source() As String Implements IErrorInfoBase.Source
      Get
        Source = mvarSource
      End Get
    End Property
    Public ReadOnly Property Description() As String Implements IErrorInfoBase.Description
      Get
        Description = mvarDescription
      End Get
    End Property
    Public ReadOnly Property ModuleName() As String Implements IErrorInfoBase.ModuleName
      Get
        ModuleName = mvarModuleName
      End Get
    End Property
    Public ReadOnly Property ProcedureName() As String Implements IErrorInfoBase.ProcedureName
      Get
        ProcedureName = mvarProcedureName
      End Get
    End Property
    Public ReadOnly Property StackTrace() As String Implements IErrorInfoBase.StackTrace
      Get
        StackTrace = mvarStackTrace
      End Get
    End Property

    ''' <summary>
    ''' This and HelpContext are the only settable properties, so help details can be attached after
    ''' construction while the error data itself stays fixed.
    ''' </summary>
    Public Property HelpFile() As String Implements IErrorInfoBase.HelpFile
      Get
        Return mvarHelpFile
      End Get
      Set(ByVal Value As String)
        mvarHelpFile = Value
      End Set
    End Property

    Public Property HelpContext() As Long Implements IErrorInfoBase.HelpContext
      Get
        Return mvarHelpContext
      End Get
      Set(ByVal Value As Long)
        mvarHelpContext = Value
      End Set
    End Property
#End Region

#Region "Structural methods"

#Region "Methods: ToText, ToXML, ToHTML"
    ''' <summary>
    ''' LogTarget is passed through unchanged; in the body it only decides whether the stack trace
    ''' is written.
    ''' </summary>
    Public Function ToText(ByVal LogTarget As ErrorLogTargetEnum) As String Implements IErrorInfoBase.ToText
      Return PrepareTextData(LogTarget)
    End Function

    Public Function ToXML() As String Implements IErrorInfoBase.ToXML
      Return PrepareXmlData()
    End Function

    Public Function ToHtml() As String Implements IErrorInfoBase.ToHtml
      Return PrepareHtmlData()
    End Function
#End Region

#Region "Class helper methods"
    Private Function PrepareTextData(ByVal LogTarget As ErrorLogTargetEnum) As String
      Dim sb As StringBuilder

      ' 32000 is only the starting capacity, and the builder grows if the body is longer. The
      ' header line is followed by a blank line before the field list.
      sb = New StringBuilder(32000)
      sb.Append("ERROR INFORMATION LOG" & vbCrLf & vbCrLf)

      sb.Append(PrepareTextLogData(LogTarget) & vbCrLf & vbCrLf)
      ' The closing rule plus a blank line divides this entry from any text appended after it.
      sb.Append("----------------------------------------------------------------------------------------------------------------------------------" & vbCrLf & vbCrLf)

      Return sb.ToString

    End Function

    Private Function PrepareXmlData() As String
      Dim sb As StringBuilder

      sb = New StringBuilder(32000)
      ' The root element wraps exactly one entry. Callers that join several ToXML results get
      ' several root elements.
      sb.Append(TAG_ERROR_INFORMATION_LOG_START & vbCrLf)

      sb.Append(PrepareXmlLogData() & vbCrLf)

      sb.Append(TAG_ERROR_INFORMATION_LOG_END & vbCrLf)

      Return sb.ToString

    End Function

    Private Function PrepareHtmlData() As String
      Dim sb As StringBuilder

      sb = New StringBuilder(32000)
      ' Only the paragraph and table tags are added here; the rows come from PrepareHtmlLogData,
      ' so the result is a fragment meant to be placed inside a page.
      sb.Append("<P align=left>" & vbCrLf)
      sb.Append("<TABLE>" & vbCrLf)

      sb.Append(PrepareHtmlLogData() & vbCrLf)
      sb.Append("</TABLE>" & vbCrLf)
      sb.Append("</P>" & vbCrLf)

      Return sb.ToString

    End Function

    Private Function PrepareTextLogData(ByVal LogTarget As ErrorLogTargetEnum) As String
      Dim sb As StringBuilder

      ' Both labels start empty so that an enum value with no matching Case yields a blank label
      ' instead of an unassigned string.
      Dim strSeverityText As String
      Dim strTypeText As String
      Dim astrDescriptionParts() As String
      Dim i As Long

      strTypeText = String.Empty
      strSeverityText = String.Empty

      sb = New StringBuilder(8000)

      ' A Type outside the four listed values, such as a number cast into the enum, leaves
      ' strTypeText empty and prints as "Type: " with nothing after it.
      Select Case Me.Type
        Case ErrorTypeEnum.Information
          strTypeText = "Information"
        Case ErrorTypeEnum.Warning
          strTypeText = "Warning"
        Case ErrorTypeEnum.Error
          strTypeText = "Error"
        Case ErrorTypeEnum.Exception
          strTypeText = "Exception"
      End Select

      ' Like the Type mapping, any Severity outside the five listed values prints an empty label.
      Select Case Me.Severity
        Case ErrorSeverityEnum.Internal
          strSeverityText = "Internal"
        Case ErrorSeverityEnum.Low
          strSeverityText = "Low"
        Case ErrorSeverityEnum.Standard
          strSeverityText = "Standard"
        Case ErrorSeverityEnum.High
          strSeverityText = "High"
        Case ErrorSeverityEnum.Catastrophic
          strSeverityText = "Catastrophic"
      End Select

      ' A Description of Nothing is split as an empty string. The module name is written
      ' whole, pipes included.
      astrDescriptionParts = If(Me.Description, String.Empty).Split(CChar(MESSAGE_PART_DELIMITER))

      ' Plain concatenation: a Nothing property shows as an empty value after its label rather
      ' than raising an error.
      sb.Append("Workstation name: " & Me.WorkstationName & vbCrLf)
      sb.Append("Application name: " & Me.ApplicationName & vbCrLf)
      sb.Append("User name: " & Me.Username & vbCrLf)
      sb.Append("Date and time: " & Me.DateTime.ToLongDateString & " at " & Me.DateTime.ToLongTimeString & vbCrLf)
      sb.Append("User ID: " & Me.UserID & vbCrLf)
      sb.Append("Type: " & strTypeText & vbCrLf)
      sb.Append("Severity: " & strSeverityText & vbCrLf)
      sb.Append("Number: " & Me.Number.ToString & vbCrLf)

      ' Every non-empty part goes on its own line, with the first one on the label line. For
      ' example, "Disk full|Retry later" gives "Description: Disk full", then "Retry later" on the
      ' next line. Empty parts are skipped, so "A||B" prints only A and B. If every part is empty,
      ' nothing is appended and "Source:" continues on the same line as "Description: ".
      sb.Append("Description: ")
      ' The bounds come from the array itself, and Split always returns at least one element, so
      ' the loop runs at least once even for an empty Description.
      For i = astrDescriptionParts.GetLowerBound(0) To astrDescriptionParts.GetUpperBound(0)
        If astrDescriptionParts.GetValue(i).ToString <> "" Then
          If i = astrDescriptionParts.GetLowerBound(0) Then
            sb.Append(astrDescriptionParts.GetValue(i).ToString & vbCrLf)
          Else
            sb.Append(astrDescriptionParts.GetValue(i).ToString & vbCrLf)
          End If
        End If
      Next

      sb.Append("Source: " & Me.Source & vbCrLf)
      sb.Append("Module name: " & Me.ModuleName & vbCrLf)
      sb.Append("Procedure name: " & Me.ProcedureName & vbCrLf)
      sb.Append("Help file: " & Me.HelpFile & vbCrLf)
      sb.Append("Help context: " & CStr(Me.HelpContext) & vbCrLf)

      ' The stack trace is written for every target except WindowsLog. When it is written, the
      ' label is followed by a line break so that a multi-line trace starts on its own line.
      If LogTarget <> ErrorLogTargetEnum.WindowsLog Then
        sb.Append("Stack trace: " & vbCrLf & Me.StackTrace & vbCrLf)
      End If

      Return sb.ToString

    End Function

    ''' <summary>
    ''' Each field becomes a tab-indented element with its value on a separate, doubly indented
    ''' line. For example, Number 42 gives a tab, "&lt;Number&gt;", a line break, two tabs, "42", a
    ''' line break, a tab and "&lt;/Number&gt;". The values are written as plain text, so leading
    ''' and trailing whitespace becomes part of each element's content.
    ''' </summary>
    Private Function PrepareXmlLogData() As String
      Dim sb As StringBuilder

      Dim strSeverityText As String
      Dim strTypeText As String

      strTypeText = String.Empty
      strSeverityText = String.Empty

      sb = New StringBuilder(8000)

      Select Case Me.Type
        Case ErrorTypeEnum.Information
          strTypeText = "Information"
        Case ErrorTypeEnum.Warning
          strTypeText = "Warning"
        Case ErrorTypeEnum.Error
          strTypeText = "Error"
        Case ErrorTypeEnum.Exception
          strTypeText = "Exception"
      End Select

      Select Case Me.Severity
        Case ErrorSeverityEnum.Internal
          strSeverityText = "Internal"
        Case ErrorSeverityEnum.Low
          strSeverityText = "Low"
        Case ErrorSeverityEnum.Standard
          strSeverityText = "Standard"
        Case ErrorSeverityEnum.High
          strSeverityText = "High"
        Case ErrorSeverityEnum.Catastrophic
          strSeverityText = "Catastrophic"
      End Select

      sb.Append(vbTab & "<Workstation>" & vbCrLf & vbTab & vbTab & _
                Me.WorkstationName & _
                vbCrLf & vbTab & "</Workstation>" & vbCrLf)

      sb.Append(vbTab & "<Application>" & vbCrLf & vbTab & vbTab & _
                Me.ApplicationName & _
                vbCrLf & vbTab & "</Application>" & vbCrLf)

      sb.Append(vbTab & "<Username>" & vbCrLf & vbTab & vbTab & _
                Me.Username & _
                vbCrLf & vbTab & "</Username>" & vbCrLf)

      ' Uses the same culture-dependent long date and time text as the plain-text body, not an XML
      ' date format, so readers must parse it back with the same culture.
      sb.Append(vbTab & "<DateTime>" & vbCrLf & vbTab & vbTab & _
                Me.DateTime.ToLongDateString & " at " & Me.DateTime.ToLongTimeString & _
                vbCrLf & vbTab & "</DateTime>" & vbCrLf)

      sb.Append(vbTab & "<UserID>" & vbCrLf & vbTab & vbTab & _
                Me.UserID & _
                vbCrLf & vbTab & "</UserID>" & vbCrLf)

      sb.Append(vbTab & "<Type>" & vbCrLf & vbTab & vbTab & _
                strTypeText & _
                vbCrLf & vbTab & "</Type>" & vbCrLf)

      sb.Append(vbTab & "<Severity>" & vbCrLf & vbTab & vbTab & _
                strSeverityText & _
                vbCrLf & vbTab & "</Severity>" & vbCrLf)

      sb.Append(vbTab & "<Number>" & vbCrLf & vbTab & vbTab & _
                Me.Number.ToString & _
                vbCrLf & vbTab & "</Number>" & vbCrLf)

      ' SecurityElement.Escape replaces the characters <, >, &, double quote and apostrophe with
      ' entity references, so markup or ampersands in these free-text fields do not break the
      ' element. Unlike the text body, the pipe separators in Description are kept as they are.
      sb.Append(vbTab & "<Description>" & vbCrLf & vbTab & vbTab & _
                System.Security.SecurityElement.Escape(Me.Description) & _
                vbCrLf & vbTab & "</Description>" & vbCrLf)

      sb.Append(vbTab & "<Source>" & vbCrLf & vbTab & vbTab & _
                System.Security.SecurityElement.Escape(Me.Source) & _
                vbCrLf & vbTab & "</Source>" & vbCrLf)

      sb.Append(vbTab & "<ModuleName>" & vbCrLf & vbTab & vbTab & _
                Me.ModuleName & _
                vbCrLf & vbTab & "</ModuleName>" & vbCrLf)

      sb.Append(vbTab & "<ProcedureName>" & vbCrLf & vbTab & vbTab & _
                Me.ProcedureName & _
                vbCrLf & vbTab & "</ProcedureName>" & vbCrLf)

      sb.Append(vbTab & "<HelpFile>" & vbCrLf & vbTab & vbTab & _
                Me.HelpFile & _
                vbCrLf & vbTab & "</HelpFile>" & vbCrLf)

      sb.Append(vbTab & "<HelpContext>" & vbCrLf & vbTab & vbTab & _
                CStr(Me.HelpContext) & _
                vbCrLf & vbTab & "</HelpContext>" & vbCrLf)

      ' The stack trace is always included here, whatever target the caller intends, because this
      ' body takes no LogTarget.
      sb.Append(vbTab & "<StackTrace>" & vbCrLf & vbTab & vbTab & _
                System.Security.SecurityElement.Escape(Me.StackTrace) & _
                vbCrLf & vbTab & "</StackTrace>" & vbCrLf)

      Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds one table row per field, with the label in the first cell and the value in the
    ''' second, in the same field order as the XML body apart from User ID, which has no row here.
    ''' </summary>
    Private Function PrepareHtmlLogData() As String
      Dim sb As StringBuilder

      Dim strSeverityText As String
      Dim strTypeText As String

      strTypeText = String.Empty
      strSeverityText = String.Empty

      sb = New StringBuilder(8000)

      Select Case Me.Type
        Case ErrorTypeEnum.Information
          strTypeText = "Information"
        Case ErrorTypeEnum.Warning
          strTypeText = "Warning"
        Case ErrorTypeEnum.Error
          strTypeText = "Error"
        Case ErrorTypeEnum.Exception
          strTypeText = "Exception"
      End Select

      Select Case Me.Severity
        Case ErrorSeverityEnum.Internal
          strSeverityText = "Internal"
        Case ErrorSeverityEnum.Low
          strSeverityText = "Low"
        Case ErrorSeverityEnum.Standard
          strSeverityText = "Standard"
        Case ErrorSeverityEnum.High
          strSeverityText = "High"
        Case ErrorSeverityEnum.Catastrophic
          strSeverityText = "Catastrophic"
      End Select

      ' Every row follows the same eight-append pattern: open row, label cell with the label in
      ' STRONG, value cell, close row. A new field should copy the whole block to keep the
      ' two-column layout.
      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Workstation" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(Me.WorkstationName & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Application" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(Me.ApplicationName & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Username" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(Me.Username & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Date and time" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      ' Same culture-dependent date text as the other bodies, so the HTML and text logs of one
      ' entry show the same wording.
      sb.Append(Me.DateTime.ToLongDateString & " at " & Me.DateTime.ToLongTimeString & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Type" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(strTypeText & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Severity" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(strSeverityText & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Number" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(Me.Number.ToString & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Description" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      ' Escaped with SecurityElement.Escape, so any tag-like text in the description shows as
      ' literal text in the cell instead of being rendered. The description is kept on one line
      ' with its pipe separators, as in the XML body.
      sb.Append(System.Security.SecurityElement.Escape(Me.Description) & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Source" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(System.Security.SecurityElement.Escape(Me.Source) & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Module name" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(Me.ModuleName & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Procedure name" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(Me.ProcedureName & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Help file" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(Me.HelpFile & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Help context" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append(Me.HelpContext.ToString & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      sb.Append("<TR>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      sb.Append("<STRONG>" & "Stack trace" & "</STRONG>" & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("<TD>" & vbCrLf)
      ' Line breaks inside the stack trace are kept in the cell text, so the browser shows the
      ' trace as one wrapped block unless the page styles the cell otherwise.
      sb.Append(System.Security.SecurityElement.Escape(Me.StackTrace) & vbCrLf)
      sb.Append("</TD>" & vbCrLf)
      sb.Append("</TR>" & vbCrLf)

      Return sb.ToString
    End Function

#End Region

#Region "IStructure overrides"

#Region "IErrorInfoBase overrides"

#Region "Methods"
    ''' <summary>
    ''' Private, so it is reachable only through an IErrorInfoBase reference, and callers there
    ''' receive Nothing rather than a copy of this value.
    ''' </summary>
    Private Function ToStructure() As IErrorInfoBase Implements IErrorInfoBase.ToStructure
      Return Nothing
    End Function
    Private Sub Update()
    End Sub
#End Region

#End Region

#End Region

#End Region

  End Structure

End Namespace
