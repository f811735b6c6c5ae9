Option Compare Binary
Option Explicit On
Option Strict On

Imports Cydalio.Common.Graph
Imports Cydalio.Solutions

''' <summary>
''' The Default property lets an implementer be indexed directly by CurrentMemberGraphType, for
''' example settings(type) instead of settings.PivotGraphSetting(type).
''' </summary>
Public Interface IPivotGraphSettings

    ''' <summary>
    ''' Gets PivotGraph Settings 
    ''' </summary>
    ''' <remarks></remarks>
    ReadOnly Property PivotGraphSettings() As PivotGraphSettings

    ''' <summary>
    ''' Gets PivotGraphSetting (fixed settings)
    ''' </summary>
    ''' <param name="MyType"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default ReadOnly Property PivotGraphSetting(ByVal MyType As CurrentMemberGraphType) As PivotGraphSetting

End Interface
