' Read-only description of one error record: an error flag, who and where, when, kind and
' severity, number and text, and code location. It also renders as text for a given log target, as
' HTML or XML, or as another IErrorInfoBase.
Namespace ErrorInfo
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IErrorInfoBase
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IErrorInfoBase

        ReadOnly Property IsError() As Boolean


        ReadOnly Property WorkstationName() As String
        ReadOnly Property Username() As String
        ReadOnly Property ApplicationName() As String
        ''' <summary>
        ''' The type is written as System.DateTime to keep it apart from the property of the same
        ''' name.
        ''' </summary>
        ReadOnly Property DateTime() As System.DateTime
        ReadOnly Property UserID() As String

        ReadOnly Property Type() As ErrorTypeEnum
        ReadOnly Property Severity() As ErrorSeverityEnum

        ReadOnly Property Number() As Integer
        ReadOnly Property Description() As String

        ReadOnly Property Source() As String
        ReadOnly Property ModuleName() As String
        ReadOnly Property ProcedureName() As String
        ReadOnly Property StackTrace() As String

        ''' <summary>
        ''' HelpFile and HelpContext are the only members this interface lets callers set.
        ''' </summary>
        Property HelpFile() As String
        Property HelpContext() As Long

        Function ToText(ByVal LogTarget As ErrorLogTargetEnum) As String
        Function ToHtml() As String
        Function ToXML() As String
        Function ToStructure() As IErrorInfoBase

    End Interface
End Namespace
