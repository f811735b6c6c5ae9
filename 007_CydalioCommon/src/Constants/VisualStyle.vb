Namespace Constants
    ''' <summary>
    ''' Visual style of a panel, as handed out by IStyleSource.
    ''' </summary>
    Public Enum VisualStyle
        Office2010Blue
        Office2010Silver
        Office2010Black
        Office2007Blue
        Office2007Silver
        Office2007Black
        Windows7
        System
        Custom
        Classic
        [Default]
        Office2003
        OfficeXP
    End Enum
End Namespace
