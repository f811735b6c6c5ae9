' Lists the simulation kinds, numbered from 0 in declaration order with no explicit values.
Namespace Analysis
    ''' <summary>
    ''' Simulation kinds; the names are stored as text in report files.
    ''' </summary>
    Public Enum SimulationeEnum
        ''' <summary>
        ''' Simulation_ABC is 0, so an unset field holds it rather than None, which is 23.
        ''' </summary>
        Simulation_ABC
        Actual
        Base
        BehaviorSensing
        BestFit
        ColumnMeasureAnalysis
        ComparisionAnalysis
        ConstantAddition
        ConstantReplacement
        ConstantSubtraction
        Decrease
        DefaultSource
        Defined
        EightSegments
        FiveSegments
        FourSegments
        FrequencyFairShare
        Increase
        LineMeasureAnalysis
        LinearRegression
        MACDHoltWinters
        MultiWayAnalysis
        NineSegments
        None
        OneWayAnalysis
        Scenario
        Segments10
        ''' <summary>
        ''' Segments3 (27) and ThreeSegments (42) are different values, as are the other number and
        ''' word pairs, so comparing against one name does not match the other.
        ''' </summary>
        Segments3
        Segments4
        Segments5
        Segments6
        Segments7
        Segments8
        Segments9
        SeriesAnalysis
        SevenSegments
        Simulation
        SimulationFromSource
        SimulationSource
        SimulationWithDecomp
        SixSegments
        TenSegments
        ThreeSegments
        ZoneC
        ZoneD
        ZoneE
        ZoneF
        ZoneG
        ZoneH
        ZoneI
        ZoneJ
    End Enum
End Namespace
