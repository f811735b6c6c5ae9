Partial Public Class SegmentationTableSource
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Common.IColorSchema


    Public Property ColorSchema As Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            Dim parentForm As Form = Me.FindForm()
            Dim hasSchema As Boolean = Not (parentForm Is Nothing)

            If hasSchema Then
                Dim schemaInterface As Type = parentForm.GetType().GetInterface(GetType(Common.IColorSchema).Name)
                hasSchema = (schemaInterface IsNot Nothing AndAlso schemaInterface.IsInterface)
                If hasSchema Then
                    Return CType(parentForm, Common.IColorSchema).ColorSchema
                End If
            End If

            Return Common.Constants.ColorSchemaEnum.Blue
        End Get
        Set(ByVal value As Common.Constants.ColorSchemaEnum)
        End Set
    End Property

End Class
