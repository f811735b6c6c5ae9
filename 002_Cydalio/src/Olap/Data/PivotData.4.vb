' Reports, as a read-only flag, whether the second pivot axis holds any hierarchy with at least
' one level.
#Region " Imports "

Imports Cydalio.Olap.Common

#End Region

Namespace Olap.Data

    Partial Public Class PivotData
        Implements IPivotData

#Region " Properties "

        Public ReadOnly Property IsColumnPivotEnabled() As Boolean
            Get
                ' The Count > 1 test keeps PivotAxes(1) in range; hierarchies that all lack levels
                ' still give False.
                If PivotAxes.Count > 1 AndAlso PivotAxes(1).PivotHierarchies.Count > 0 Then
                    For Each hierarchy As PivotHierarchy In PivotAxes(1).PivotHierarchies
                        If hierarchy.PivotLevels.Count > 0 Then
                            Return True
                        End If
                    Next hierarchy
                End If

                Return False
            End Get
        End Property


#End Region

    End Class
End Namespace
