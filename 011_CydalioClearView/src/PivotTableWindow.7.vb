' Part of a ribbon-style form that holds an MDX editor control.
Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region "#Spread Sheet Component"

#End Region



#Region "#Base Component"
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this editor's events.
    ''' </summary>
    Protected Friend WithEvents MdxEditor As Cydalio.Win.Controls.MdxEditor
#End Region

End Class
