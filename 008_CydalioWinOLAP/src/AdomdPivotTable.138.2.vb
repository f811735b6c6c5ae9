' Extends the inherited pivot table style setup so that images in the name-cell exception style
' sit at the right edge, vertically centered.
Imports Cydalio.Olap.Data, Cydalio.Connectors.Olap
Imports C1.Win.C1FlexGrid
Partial Public Class AdomdPivotTable

    Inherits PivotTable

#Region " Constructors "
#End Region


#Region " Protected Functions "




    ''' <summary>
    ''' The base setup runs first, so this image alignment replaces whatever alignment the base
    ''' method gave the exception style.
    ''' </summary>
    Protected Overrides Sub PrepareTableStyles()
        MyBase.PrepareTableStyles()
        Me.TableStyleNameCellExceptions.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.RightCenter
    End Sub

#End Region

#Region " Private Functions "





    Private Sub DisplayColMemberProperties()


    End Sub






#End Region

#Region " Public Functions "


#End Region

End Class
