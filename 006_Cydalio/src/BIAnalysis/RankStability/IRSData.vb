' Declares the contract for a rank-stability data set: settable parser-object inputs for rows,
' start and end members, measure and filters, next to read-only OLAP start and end members,
' measure, their unique names, a time caption and the member and period collections.
#Region "Imports"

#End Region

Namespace BIAnalysis.RankStability
Public Interface IRSData
#Region "Methods"

    Sub Reset()

#End Region

#Region "Properties"

    ReadOnly Property DataSource() As Solutions.DataSource

    Property RowData() As OlapParser.ParserObjects

    Property StartMemberData() As OlapParser.ParserObjects
    Property EndMemberData() As OlapParser.ParserObjects
    Property MeasureData() As OlapParser.ParserObjects

    Property FilterData() As OlapParser.ParserObjects

    ReadOnly Property StartMember() As Connectors.Olap.Member

    ReadOnly Property EndMember() As Connectors.Olap.Member

    ReadOnly Property Measure() As Connectors.Olap.Measure

    ReadOnly Property StartMemberUniqueName() As String
    ReadOnly Property EndMemberUniqueName() As String

    ReadOnly Property RSMembers() As RSMembers
    ReadOnly Property RSPeriodMembers() As RSPeriodMembers
    ReadOnly Property TimeCaption() As String

    ''' <summary>
    ''' Typed as Object, so any value can be attached and callers must cast it back.
    ''' </summary>
    Property Tag() As Object

#End Region

End Interface
End Namespace
