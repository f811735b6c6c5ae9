Namespace Olap.Data
    ' The bar's border colour, which 011's line colour picker sets and 008's bar painting draws
    ' under the fill (Color); no file holds it.
    Partial Public Class PivotDataBar

        Private mvarBorderColor As System.Drawing.Color
        Public Property BorderColor() As System.Drawing.Color
            Get
                BorderColor = mvarBorderColor
            End Get
            Set(ByVal Value As System.Drawing.Color)
                mvarBorderColor = Value
            End Set
        End Property

    End Class
End Namespace
