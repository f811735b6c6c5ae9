Imports C1.Win.C1Report
Imports C1.C1Excel
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon

Imports Cydalio.Common.Data
Imports Cydalio.Common.Business
Imports Cydalio.Common.Printing
Imports Cydalio.Common.Utility
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports Cydalio.Common.Graph

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Graph RibbonButtons 3D "


    'Stores the value of the graph in this property
    'Stores the value of the graph in this property


#End Region

#Region " Visual Effects ·"

    'Ribbonbutton of Enable Visual Effects 

    'Ribbonbuttons of Colors·

    'RibbonButtons of Edge

    'Shadow RibbonButtons


    'Light RibbonButtons

    'Gradient RibbonButtons

    'Shape RibbonButtons

#End Region

End Class
