Namespace Win.OLAP
''' <summary>
'''   Used to change the style of the Datatable
''' </summary>
Public Enum PivotTableDefaultStyles
    ''' <summary>
    ''' Default is 0, and Style_1 through Style_10 take values 1 through 10.
    ''' </summary>
    [Default]
    Style_1
    Style_2
    Style_3
    Style_4
    Style_5
    Style_6
    Style_7
    Style_8
    Style_9
    Style_10
    Style1 = Style_1
    Style2 = Style_2
    Style3 = Style_3
    Style4 = Style_4
    Style5 = Style_5
    Style6 = Style_6
    Style7 = Style_7
    Style8 = Style_8
    Style9 = Style_9
    Style10 = Style_10
End Enum
End Namespace
