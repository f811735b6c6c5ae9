Namespace BIAnalysis.Segmentation
''' <summary>
'''     Specifies the 3 types of selections
''' </summary>
''' <remarks>
'''     Used to mark Levels and Members
'''     Marking means that a specific data is connected to the segmentation
'''     Also marked data can be used in measure statements
''' </remarks>
Public Enum SelectionEnum
    ''' <summary>
    ''' None is 0, so data is unmarked until it is set to Member or Level.
    ''' </summary>
    None
    Member
    Level
End Enum
End Namespace
