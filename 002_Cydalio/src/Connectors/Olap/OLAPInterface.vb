Imports System
Imports System.Type
Imports System.DateTime
Imports System.ComponentModel
Imports Cydalio.Common.Constants
Imports System.Data.ParameterDirection
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo


Namespace Connectors.Olap
#Region " ConnectionEnum "
    ''' <summary>
    ''' Unknown is -1, not 0, so a field that was never assigned reads as Connecting. From 7 on,
    ''' states come in pairs: the odd value marks work in progress and the next even value its end,
    ''' as with Cubes_Populating 9 and Cubes_Populated 10.
    ''' </summary>
    Public Enum ConnectionEnum
        Unknown = -1
        Connecting = 0
        Connected = 1
        Disconnected = 2
        ConnectionFailed = 3
        ConnectionBroken = 4
        ObjectDisposed = 5
        DisconnectionFailed = 6
        Database_Populating = 7
        Database_Populated = 8
        Cubes_Populating = 9
        Cubes_Populated = 10
        Dimensions_Populating = 11
        Dimensions_Populated = 12
        Object_Checking = 13
        Object_Checked = 14
        LoadingMember = 15
        MemberLoaded = 16
    End Enum
#End Region

#Region "DelegatesLibrary"
    ''' <summary>
    ''' MyData is ByRef, so a handler that assigns it replaces the object in the raiser's variable
    ''' once the call returns.
    ''' </summary>
    Public Delegate Sub ConnectionHandler(ByVal MySender As Server, ByVal MyConnectionEnum As ConnectionEnum, ByRef MyData As Object)
#End Region

#Region "Filters"
    ''' <summary>
    ''' All is 0 and is the value of an unassigned mode.
    ''' </summary>
    Public Enum FiltersDisplayModeEnum
        All = 0
        UserDefined = 1
        Regular = 2
        Attribute = 3
        ParentChild = 4
        PredefinedList = 5
        PredefinedList_Edit = 6
        PredefinedList_Clear = 7
        ' The names 011's FilterSource lists its filters by, each the mode its case lists: every filter, the user's
        ' only, then the user's and those of regular, attribute or parent-child hierarchies, or of the predefined list.
        DisplayFiltersOnRowsAxis = Regular
        DisplayFiltersOnColumnsAxis = Attribute
        DisplayFiltersOnSlicerAxis = PredefinedList
        DisplayFiltersOnOrAboveRowsAxis = UserDefined
        DisplayFiltersOnOrAboveColumnsAxis = All
        DisplayFiltersOnOrAboveSlicerAxis = ParentChild
    End Enum

    ''' <summary>
    ''' Undefined is 0, so an option that was never set reads as Undefined rather than SelectAll.
    ''' </summary>
    Public Enum FilterOptionEnum
        Undefined = 0
        SelectAll = 1
        FirstX = 2
        LastX = 3
        Custom = 4
    End Enum

#End Region

#Region "KPI"
    Public Interface IKPI
        Inherits IBaseObject

        Function GetPathElement(ByVal Index As Integer) As String
        Function GetPathPart(ByVal Index As Integer) As String
        Function Result(ByVal MyFilterExpression As String) As KPIResult

    End Interface

    Public Interface ICalculatedSet
        Inherits IBaseObject

        ReadOnly Property Heirarchy As Hierarchy
    End Interface
#End Region

#Region " SortingEnum "
    ''' <summary>
    ''' Values are implicit, counting from Normal = 0 up to Rank = 11 in declaration order, which
    ''' matches the trailing comments. Inserting or moving a member shifts every later value.
    ''' </summary>
    Public Enum CalculatedMemberType
        ' Indicates that the calculated member does
        ' not perform calculations.
        Normal
        ' Indicates that the calculated member displays
        ' what percentage of the parent this member is.
        ' The pivot rule function that produces the sorting
        ' is 'ParentRatio'
        PercentToParent            'ctCalcPercentToParent        =1
        ' Indicates that the calculated member displays
        ' the difference between one member and another.
        ' The pivot rule function that produces the sorting
        ' is 'Difference'
        DifferenceSimple            'ctCalcDifferenceSimple   =2
        ' Indicates that the calculated member displays
        ' the difference between one member and another
        ' as a percentage.
        ' The pivot rule function that produces the sorting
        ' is 'DifferenceFromMemberPercent'
        DifferencePercent            'ctCalcDifferencePercent  =3
        ' Indicates that the calculated member displays
        ' the ratio of one member divided by another.
        ' The pivot rule function that produces the sorting
        ' atio of one member divided by another.
        ' The exact pivot rule that produces the sorting
        ' depends on what the actions before and after
        ' the add/remove members function. Rule applied-
        ' IF(                                              
        ' AND(:IsParent(b,a+b),:IsAllSiblingTotals(a+b)),
        '     $limP(b),
        '     IF(            ),
        '         :IsDescendOf(b,a+b),                   
        '         $limC(b),                              
        '         $ratP(b)                               
        '         
        DifferenceIndex            'ctCalcDifferenceIndex    =4
        '  Calculates sum of the n elements at the top
        SumTop                  'ctCalcSumTop             =5
        ' Calculates sum of the n elements at the bottom.
        SumBottom                        'ctCalcSumBottom  =6
        ' Calculates sum of cells on the right side of the
        ' grid.
        SumRight                        'ctCalcSumRight   =7
        ' Calculates the sum of cells on the left side of
        ' the grid.
        SumLeft                         'ctCalcSumLeft    =8
        ' Calculates what percentage of the elements at
        ' the current level this member is. The rule applied
        '
        'IF(                            
        'AND(:IsParent(b,b),:IsAllSiblingTotals(b)),   
        '    $limP(b),                                 
        '    IF(                                       
        '        :IsDescendOf(a+b,b),                  
        '        $limC(b),                             
        '        $ratP(b)                              
        PercentInSet                        'ctCalcPercentInSet       =9
        '
        ' Calculates what percentage of the total series
        ' this member is.
        PercentInSeries                'ctCalcPercentInSeries    =10
        ' Calculates the ranking of the cell
        Rank                        'ctCalcRank               =11
        Custom = Normal
        Percent = PercentToParent
        Delta = DifferenceSimple
        Growth = DifferencePercent
        Index = DifferenceIndex
        PercentOfTotal = PercentInSet
    End Enum
    ''' <summary>
    ''' Server 0 and UserDefined 1 use the same numbers as FunctionGroupTypeEnum.
    ''' </summary>
    Public Enum CalculatedMemberScope
        Server = 0
        UserDefined = 1
    End Enum
#End Region

End Namespace
