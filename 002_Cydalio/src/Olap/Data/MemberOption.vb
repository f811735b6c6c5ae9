' Defines one enumeration of member options in which many names are aliases of a smaller set of
' distinct numeric values, so any of several spellings compares equal. Values 0 to 15 carry the
' Option_ names, and every other name below 16 repeats one of them. Values 16 to 27 each appear
' once, and only Custom has a second name.
Namespace Olap.Data
#Region "Option Parameters"


    ''' <summary>
    ''' Member Option Enum
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MemberOption
        ''' <summary>
        ''' Values are explicit from 0 to 15. Option_None is 0 and so the value of an unset field.
        ''' </summary>
        Option_None = 0
        Option_Children = 1
        Option_Descendants = 2
        Option_Filter = 3
        Option_PrevMember = 4
        Option_NextMember = 5
        Option_LastPeriods = 6
        Option_FirstChild = 7
        Option_FirstSibling = 8
        Option_LastChild = 9
        Option_LastSibling = 10
        Option_InnerFunction = 11
        Option_Aggregate = 12
        Option_SearchConditions = 13
        Option_OpeningPeriod = 14
        Option_ClosingPeriod = 15
        ''' <summary>
        ''' Each short alias equals its Option_ counterpart, so Children = Option_Children is True;
        ''' Option_InnerFunction (11) and Option_Aggregate (12) get no alias here.
        ''' </summary>
        Children = Option_Children
        Descendants = Option_Descendants
        Filter = Option_Filter
        PrevMember = Option_PrevMember
        NextMember = Option_NextMember
        LastPeriods = Option_LastPeriods
        FirstChild = Option_FirstChild
        FirstSibling = Option_FirstSibling
        LastChild = Option_LastChild
        LastSibling = Option_LastSibling
        SearchConditions = Option_SearchConditions
        OpeningPeriod = Option_OpeningPeriod
        ClosingPeriod = Option_ClosingPeriod
        None = Option_None
        MemberOptionChildren = Option_Children
        MemberOptionDescendants = Option_Descendants
        MemberOptionFilter = Option_Filter
        MemberOptionPrevMember = Option_PrevMember
        MemberOptionNextMember = Option_NextMember
        MemberOptionFirstChild = Option_FirstChild
        MemberOptionFirstSibling = Option_FirstSibling
        MemberOptionLastChild = Option_LastChild
        MemberOptionLastSibling = Option_LastSibling
        ''' <summary>
        ''' Because names share values, Enum.ToString or GetName on 3 may return any of
        ''' Option_Filter, Filter, MemberOptionFilter, Option_FilteredChildren or FilterChildren, so
        ''' compare by value, not by name.
        ''' </summary>
        Option_ChildrenMembers = Option_Children
        ChildrenMembers = Option_Children
        Option_AllDescendents = Option_Descendants
        Descendant = Option_Descendants
        Option_FilteredChildren = Option_Filter
        FilterChildren = Option_Filter
        Option_SearchedChildren = Option_SearchConditions
        Search = Option_SearchConditions
        Conditions = Option_SearchConditions
        [Next] = Option_NextMember
        Previous = Option_PrevMember
        ' Options that no Option_ value stands for.
        Custom = 16
        ''' <summary>
        ''' Custom is 16, the first value past the Option_ range, and MemberOptionCustomSubset
        ''' shares it.
        ''' </summary>
        MemberOptionCustomSubset = Custom
        Self = 17
        Member = 18
        Owner = 19
        Matched = 20
        MDXCriteria = 21
        Buildin = 22
        Siblings = 23
        Level = 24
        DescendantLevel = 25
        Expression = 26
        ParallelPeriods = 27
        ''' <summary>
        ''' These map back to 4, 5 and 2, so PreviousSibling equals PrevMember; the highest distinct
        ''' value stays 27.
        ''' </summary>
        PreviousSibling = Option_PrevMember
        NextSibling = Option_NextMember
        MemberDescendants = Option_Descendants

    End Enum
#End Region
End Namespace
