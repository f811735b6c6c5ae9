' Reads the colour schema from the hosting form when that form implements IColorSchema, and passes
' a set value down to TabMain.
Partial Public Class DistributionExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.IColorSchema

    Public Property ColorSchema() As Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            Dim icolorSchema As Cydalio.Common.IColorSchema
            Dim oForm As Windows.Forms.Form
            Dim iType As Type


            oForm = Me.FindForm
            If Not oForm Is Nothing Then
                iType = oForm.GetType.GetInterface(GetType(Cydalio.Common.IColorSchema).ToString)
            End If

            ' With no hosting form, iType stays Nothing, so Blue is returned.
            If iType Is Nothing OrElse iType.IsInterface = False Then


                Return Common.Constants.ColorSchemaEnum.Blue
            Else
                icolorSchema = CType(oForm, Cydalio.Common.IColorSchema)
                Return icolorSchema.ColorSchema
            End If
        End Get
        Set(ByVal MyValue As Common.Constants.ColorSchemaEnum)
            ' The getter never reads TabMain, so setting does not change what it returns.
            Me.TabMain.ColorSchema = MyValue
        End Set
    End Property
End Class
