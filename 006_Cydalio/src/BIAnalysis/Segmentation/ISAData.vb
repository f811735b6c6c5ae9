' Gathers the query state behind a segmentation run: the where, with and filter-with clause
' strings, the parsed member, filter and measure objects with their wrappers, the active member,
' the simulation mode with its member and contribution XML, and the pivot filters. MaxNodes and
' MaxMembers can be set here but are read-only on ISAControl.
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Namespace BIAnalysis.Segmentation
''' <summary>
'''     Isolates the behaviour of SegmentationLevels Collection
'''     and SegmentationNodeCollection
''' </summary>
Public Interface ISAData
#Region "Versions Properties"

    ReadOnly Property WhereClause() As String
    ReadOnly Property WithClause() As String
    ReadOnly Property FilterWithClause() As String

    Property MaxNodes() As Integer
    Property MaxMembers() As Integer

    Property MemberData() As ParserObjects
    Property FilterData() As ParserObjects
    Property MeasureData() As ParserObjects

    ReadOnly Property ActiveMember() As SAMember

    ReadOnly Property SAMembers() As SAMembers
    ReadOnly Property SAMeasure() As SAMeasure
    ReadOnly Property SAFilterMembers() As SAFilterMembers
    ReadOnly Property Segmentation() As Cydalio.Olap.Data.Segmentation
    ReadOnly Property Simulation() As SimulationeEnum
    ReadOnly Property SimulationMembersXML() As String
    ReadOnly Property SimulationContributionsXML() As String
    ''' <summary>
    ''' The Item strings can be set: one for the body and one each for the root, parent, data and
    ''' summary nodes.
    ''' </summary>
    Property ItemBody() As String
    Property ItemRootNode() As String
    Property ItemParentNode() As String
    Property ItemDataNode() As String
    Property ItemSummaryNode() As String

    ReadOnly Property PivotFilters() As PivotFilters
    Property Tag() As Object
#End Region

End Interface
End Namespace
