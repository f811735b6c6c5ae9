Namespace Win.OLAP
''' -----------------------------------------------------------------------------
''' Enumeration	: DimensionAreaEnum
''' 
''' -----------------------------------------------------------------------------
''' <summary>
'''     Specifies the control on which dimension members can be dragged
'''     on and added
''' </summary>
''' <remarks>
'''     Isolates the 4 areas from which members are populated from,
'''     since each area carries a specific functionality
''' </remarks>
''' -----------------------------------------------------------------------------
Public Enum DimensionAreaEnum
    ''' <summary>
    ''' OlapReport is 0, so an unset area means OlapReport.
    ''' </summary>
    OlapReport
    OlapEditor
    RankAnalysis       ' canot analyse more than one member on a form
    SegmentationAnalysis  ' if they want to analyse more than one, will have multiple tabs
End Enum


''' -----------------------------------------------------------------------------
''' Enumeration	: DimensionDisplayDepth
''' 
''' -----------------------------------------------------------------------------
''' <summary>
'''     Specifies the depth of the dimension branches in the CubeObjectsView
''' </summary>
''' -----------------------------------------------------------------------------
Public Enum DimensionDisplayDepth
    ''' <summary>
    ''' Default shares value 2 with Members, so a Case for Default also catches Members, and
    ''' Enum.ToString(2) may return either name.
    ''' </summary>
    [Default] = 2
    ''' <summary>
    ''' The explicit 0 restarts numbering, giving Levels 1, Members 2 and LevelsAndMembers 3.
    ''' </summary>
    Dimensions = 0
    Levels
    Members
    LevelsAndMembers
End Enum

''' -----------------------------------------------------------------------------
''' Enumeration	: DimensionDisplayMode
''' 
''' -----------------------------------------------------------------------------
''' <summary>
'''     Specifies flags for display the various dimension types as branches in the CubeObjectsView
''' </summary>
''' <remarks>
'''     When two things are synchronized, then only one dimension is used
'''     the two elements that can be synchronized are the DimensionID and the DimensionName
''' </remarks>
''' -----------------------------------------------------------------------------
Public Enum DimensionDisplayMode
    ''' <summary>
    ''' Default and All are both 0, so an unset mode means All, and the two cannot be told apart at
    ''' run time.
    ''' </summary>
    [Default] = 0
    All = 0
    ''' <summary>
    ''' Values run sequentially from Standard (1) to Cube (9), not as powers of two, so a mode holds
    ''' one choice and OR-ing two values yields another member.
    ''' </summary>
    Standard
    Time
    Measures
    NamedSets
    KPIs
    Hierarchy
    Dimensions
    MeasuresAndKPIs
    Cube
    Name
    Caption
    UniqueName
End Enum

''' -----------------------------------------------------------------------------
''' Enumeration	: DimensionUsage
''' 
''' -----------------------------------------------------------------------------
''' <summary>
'''     In DIFM each dimension with the same UniqueName element is exported as 
'''     a member of the same dimension, which therfore can be used
'''     singularly or multiples times.
''' </summary>
''' -----------------------------------------------------------------------------
Public Enum DimensionUsage
    ''' <summary>
    ''' Default is its own value 0, not an alias of Single or Multiple as the Default members above
    ''' are.
    ''' </summary>
    [Default]
    [Single]
    Multiple
End Enum
End Namespace
