' Reports whether the designer form currently holds a pivot table, by testing the mvarPivotTable
' field that this partial class shares with its other parts.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements ISuperToolTip
    Implements IDesignOlapReport
    Implements IPivotTableEvents
    Implements IQueryHistory
    Implements ILicense
    Implements IImageList
    Implements IColorSchema

#Region " IDesignOlapReport Data Properties "







    ''' <summary>
    ''' True only while mvarPivotTable refers to an object, so checking it first avoids a
    ''' NullReferenceException when using that field.
    ''' </summary>
    Public ReadOnly Property IsPivotTableAvailable() As Boolean
        Get
            Return Me.mvarPivotTable IsNot Nothing
        End Get
    End Property


#End Region

End Class
