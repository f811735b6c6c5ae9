' Enumerations for graph data selection and for pivot table filter sources and zoom steps.
Namespace Olap.Data
    Public Enum GraphDataEnum
        GDE_All = 0
        GDE_Single = 1
        GDE_Multi = 2
    End Enum
End Namespace

Namespace Win.OLAP

    ''' <summary>
    ''' The members have no explicit values, so All is 0, UserDefined is 1 and PredefinedList is 2.
    ''' </summary>
    Public Enum PivotTableFilterSourceEnum
        All
        UserDefined
        PredefinedList
    End Enum

    ''' <summary>
    ''' Zoom_100 has the underlying value 3, not 100, so these values must not be used as
    ''' percentages.
    ''' </summary>
    Public Enum PivotTableZoomEnum
        Zoom_Default
        Zoom_50
        Zoom_80
        Zoom_100
        Zoom_120
        Zoom_150
        Zoom_200
    End Enum

End Namespace
