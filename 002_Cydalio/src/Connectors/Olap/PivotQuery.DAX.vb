' Keeps a DAX function group collection bound to this client and fills it on construction: the
' constructor calls Init, which empties the collection and then runs eight List calls in a fixed
' order.
Imports Cydalio.Common.Utilities

Namespace Connectors.Olap

    Partial Public Class DAXFunctionsClient
        Implements IPivotQueryFunctionClient

        ''' <summary>
        ''' Field initializers run before the constructor body, so Init already finds this
        ''' collection created.
        ''' </summary>
        Private mvarPivotQueryFunctionGroups As PivotQueryFunctionGroups = New PivotQueryFunctionGroups(Me)

        Public ReadOnly Property PivotQueryFunctionGroups As PivotQueryFunctionGroups Implements IPivotQueryFunctionClient.PivotQueryFunctionGroups
            Get
                ' Recreates the collection if the field was set to Nothing.
                If mvarPivotQueryFunctionGroups Is Nothing Then
                    mvarPivotQueryFunctionGroups = New PivotQueryFunctionGroups(Me)
                End If
                Return mvarPivotQueryFunctionGroups
            End Get
        End Property

        Sub New()
            Init()
        End Sub

        Public Sub Init() Implements IPivotQueryFunctionClient.Init
            ' Clearing first lets a repeated Init rebuild the groups rather than keep the earlier
            ' run's groups.
            If mvarPivotQueryFunctionGroups.Count > 0 Then
                mvarPivotQueryFunctionGroups.Clear()
            End If
            ListDateandTimeFunctions()
            ListFilterFunctions()
            ListInformationFunctions()
            ListLogicalFunctions()
            ListMathandTrigFunctions()
            ListStatisticalFunctions()
            ListTextFunctions()
            ListTimeIntelligenceFunctions()
        End Sub

    End Class
End Namespace
