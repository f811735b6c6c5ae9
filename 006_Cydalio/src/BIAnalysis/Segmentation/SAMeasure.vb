' Wraps an OLAP Measure for segmentation analysis and, on the first read of PivotMeasure, builds a
' PivotMeasure on the measure's cube carrying its unique name and caption. That pivot measure is
' cached in a field, so later reads return the same object even if Measure has since been
' replaced.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Namespace BIAnalysis.Segmentation

Public Class SAMeasure
    Inherits BaseObject
    Implements ISAMeasure
'=====================================member================================
    Private mvarMeasure As Measure
    Private mvarPivotMeasure As PivotMeasure
    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get

        End Get
    End Property
    Public Property Measure() As Measure Implements ISAMeasure.Measure
        Get
            Measure = mvarMeasure
        End Get
        Set(ByVal Value As Measure)
            mvarMeasure = Value
        End Set
    End Property
    Public ReadOnly Property PivotMeasure() As PivotMeasure
        Get
            ' A cached pivot measure wins over everything else; Nothing is returned, and nothing
            ' is cached, only while no measure has been assigned.
            If Not (mvarPivotMeasure Is Nothing) Then
                PivotMeasure = mvarPivotMeasure
            ElseIf Me.Measure Is Nothing Then
                PivotMeasure = Nothing
            Else
                mvarPivotMeasure = New PivotMeasure(Me.Measure.Cube)
                mvarPivotMeasure.Name = Me.Measure.UniqueName
                mvarPivotMeasure.Caption = Me.Measure.Caption
                PivotMeasure = mvarPivotMeasure
            End If
        End Get
    End Property
End Class
End Namespace
