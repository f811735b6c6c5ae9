Namespace OlapParser
#Region "Enumerations"
    ''' <summary>
    ''' MemberProperties Properties Display Enumeration 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ParserMemberPropertyDisplayEnum
        ''' <summary>
        ''' Both is 3, which equals ToolTip (1) Or Report (2).
        ''' </summary>
        None = 0
        ToolTip = 1
        Report = 2
        Both = 3
        Measure = 4
    End Enum

#End Region
End Namespace
