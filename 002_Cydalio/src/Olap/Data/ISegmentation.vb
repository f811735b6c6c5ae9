Imports Cydalio.Common.Analysis
Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' ISegmentation Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface ISegmentation
        ''' <summary>
        ''' Returns pivot measure of the segmentation
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PivotMeasure As PivotMeasure
        ''' <summary>
        ''' Get/set segmentation name 
        ''' </summary>
        ''' <remarks></remarks>
        Property Name() As String
        ''' <summary>
        ''' Get/set segmentation type 
        ''' </summary>
        ''' <remarks></remarks>
        Property Type() As SegmentationEnum
        ''' <summary>
        ''' Get id that is the name of the segment
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property ID() As String
        ''' <summary>
        ''' Returns segmentation styles collection
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PivotStyles() As PivotStyles
        ''' <summary>
        ''' Returns segmentation cells collection
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property SegmentationCells() As SegmentationCells
        ''' <summary>
        ''' Returns segmentation summary object
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property SegementationSummary() As SegementationSummary
        ''' <summary>
        ''' Returns segmentation simulation object
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property SegementationSimulation() As SegementationSimulation
        ''' <summary>
        ''' Returns expected segmentation simulation object
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property ExpectedSimulation() As SegementationSimulation
        ''' <summary>
        ''' Returns found segmentation simulation object
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property FoundSimulation() As SegementationSimulation
        ''' <summary>
        ''' Returns Type of the simulation
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Simulation() As SimulationeEnum

        ''' <summary>
        ''' Returns parent sum of values for the current measure in pivot data defintion
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property ParentSum() As Double

        ''' <summary>
        ''' Sets simulation object
        ''' </summary>
        ''' <remarks></remarks>
        Sub SetSimulation(ByRef MySegementationSimulation As SegementationSimulation)
        ''' <summary>
        ''' Initializes segmentation
        ''' </summary>
        ''' <remarks></remarks>
        Sub Init()
        ''' <summary>
        ''' Prepares segmentation summary
        ''' </summary>
        ''' <remarks></remarks>
        Sub PrepareSegmentSummary()
        ''' <summary>
        ''' Prepares default segment types
        ''' </summary>
        ''' <remarks></remarks>
        Sub PrepareDefaultSegmentTypes()
        ''' <summary>
        ''' Prepares expected segment types
        ''' </summary>
        ''' <remarks></remarks>
        Sub PrepareExpectedSegmentTypes()
        ''' <summary>
        ''' Prepares found segment types
        ''' </summary>
        ''' <remarks></remarks>
        Sub PrepareFoundSegmentTypes()
    End Interface
#End Region
End Namespace
