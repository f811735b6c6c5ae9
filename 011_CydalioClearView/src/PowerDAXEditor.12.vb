Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Utilities
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports ICSharpCode.TextEditor
Imports ICSharpCode.TextEditor.Document

Partial Public Class PowerDAXEditor

    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements IStatusBar, IDAXTableEvents, ISuperToolTip, ILicense, IColorSchema, IImageList

#Region " Public Properties "

#End Region

End Class
