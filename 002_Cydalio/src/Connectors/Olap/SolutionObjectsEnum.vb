Imports Cydalio.Common.Data

Namespace Connectors.Olap
#Region "Enumeration and Events"
    ''' <summary>
    ''' Solution Objects Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SolutionObjectsEnum
        ''' <summary>
        ''' Add Object
        ''' </summary>
        ''' <remarks></remarks>
        Add
        ''' <summary>
        ''' Edit Object
        ''' </summary>
        ''' <remarks></remarks>
        Edit
        ''' <summary>
        ''' Remove Object
        ''' </summary>
        ''' <remarks></remarks>
        Remove
        ''' <summary>
        ''' Populate Object
        ''' </summary>
        ''' <remarks></remarks>
        Populate
        Create
        List
        MeasureGroups
        CreateMeasureGroup
        EditMeasureGroup
        RemoveMeasureGroup
        AddMeasure
        EditMeasure
        RemoveMeasure
        AddMeasureToMeasureGroup
        RemoveMeasureFromMeasureGroup
        LoadMeasuresForMeasureGroup
        GetCalculatedMembers
        NamedSetGroups
        AddNamedSetGroup
        EditNamedSetGroup
        RemoveNamedSetGroup
    End Enum


    ''' <summary>
    ''' Solution Objects Handler
    ''' </summary>
    ''' <param name="MySender"></param>
    ''' <param name="MyRegisteredObjectsEnum"></param>
    ''' <remarks></remarks>
    Public Delegate Sub SolutionObjectsHandler(ByVal MySender As Server, ByVal MyRegisteredObjectsEnum As SolutionObjectsEnum, ByRef MyData As Object)
#End Region
End Namespace
