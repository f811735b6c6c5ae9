' Integer codes for the kinds of parsed OLAP objects, with -1 for an undefined kind.
Namespace OlapParser
Public Enum ParserObjectEnum As Integer
    Undefined = -1
    Dimension = 0
    Hierarchy = 1
    Level = 2
    Measure = 3
    Member = 4
    ChildMember = 5
    CalculatedMember = 6
    NamedSet = 7
    MemberProperty = 8
    MeasureGroup = 9
    CalculatedSet = 10
    CVRangeMember = 11
    CVTimeMember = 12
    KPI = 13
    ExtendedMember = 14
    KPIMember = 15
    ExtendedLevel = 16
    SubQuery = 17
    PivotMember = 18
    PivotMeasure = 19
    CVMember = 20
    CVMdxMember = 21
    ParserWithSet = 22
    SetItem = 23
    ''' <summary>
    ''' RangeMember shares the value 11 with CVRangeMember, so the two compare equal.
    ''' </summary>
    RangeMember = CVRangeMember
End Enum
End Namespace
