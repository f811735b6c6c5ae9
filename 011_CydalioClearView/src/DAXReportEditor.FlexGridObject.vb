' Left out (README): an older DAX editor (PowerDAXEditor is the built one): nothing that builds creates it.
Imports C1.Win
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.ComboBoxes
Imports Cydalio.Win.Logic
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Connection

Imports Cydalio.Common
Imports Cydalio.Common.Classes.Tabular
imports Cydalio.Win.Controls.CSharp
Imports ICSharpCode.TextEditor
Partial Public Class DAXReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IDAXTableEvents, Common.ISuperToolTip, IStatusBar, IColorSchema, IImageList


#Region "Windows Form Designer generated code"
#End Region
End Class
