' Lists the segmentation methods, numbered from 0 in declaration order since no member has an
' explicit value.
Namespace Analysis
    ''' <summary>
    ''' Segmentation methods; the names are stored as text in report files.
    ''' </summary>
    Public Enum SegmentationEnum
        ''' <summary>
        ''' Simple is 0 and UserDefined is 28; a member inserted above another renumbers it.
        ''' </summary>
        Simple
        AbsoluteIncrement
        All
        Automatic
        Columns
        Contribution
        Contribution_
        [Default]
        Detailed
        Expected
        Found
        GrowthGroup
        Manual
        Member
        Member_
        Members
        OneDimensional
        Opportunity
        Percentile
        PreDefined
        RelativeIncrement
        Residual
        Rows
        Simple_
        Standard
        ThreeDimensional
        TwoDimensional
        Undefined
        UserDefined
    End Enum
End Namespace
