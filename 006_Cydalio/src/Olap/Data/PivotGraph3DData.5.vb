' Copies the area style held in a PivotGraph3D's settings onto its Chart3D chart area one property
' at a time, converting stored values to the chart library's enum types.
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.Graph
Imports C1.Win.C1Chart3D

Namespace Olap.Data
Partial Public Class PivotGraph3DData

#Region "Methods"
    Public Sub SetStylesForGraph(ByVal MyPivotGraph2D As PivotGraph3D)
        With MyPivotGraph2D.Chart3D
            ' The setting and its AreaStyle must both be non-null, or the member reads below throw
            ' a NullReferenceException.
            Dim MyPivotGraph3DSetting As PivotGraph3DSetting = MyPivotGraph2D.PivotGraph3DSetting
            Dim MyStyles As PivotGraph3DStyle = MyPivotGraph3DSetting.AreaStyle
            With .ChartArea.Style
                .Autowrap = MyStyles.Autowrap
                .BackColor = MyStyles.BackColor1
                .BackColor2 = MyStyles.BackColor2
                ' CType converts by underlying numeric value, so each stored style number must
                ' equal a member value of the target enum.
                .Border.BorderStyle = CType(MyStyles.BorderStyle, BorderStyleEnum)
                .Border.Color = MyStyles.BorderColor
                .Border.Thickness = MyStyles.BorderWidth
                .ForeColor = MyStyles.ForeColor
                ' The gradient and hatch enums come from the C1.Win.C1Chart namespace, not
                ' C1Chart3D.
                .GradientStyle = CType(MyStyles.Gradient, C1.Win.C1Chart.GradientStyleEnum)
                .HatchStyle = CType(MyStyles.Hatch, C1.Win.C1Chart.HatchStyleEnum)
                .HorizontalAlignment = CType(MyStyles.Horizontal, AlignHorzEnum)
                .ImageAlignment = CType(MyStyles.ImageAlignment, AlignImageEnum)
                .Opaque = MyStyles.Opaque
            End With
        End With
    End Sub
#End Region

End Class
End Namespace
