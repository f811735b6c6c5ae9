Option Strict Off
Option Explicit On

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors.EditorStore
Imports Cydalio.Win.OLAP.Utils

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command


Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors

Imports Cydalio.Common.Constants
Imports Cydalio.OLAPServer
Imports Cydalio.Common

Imports Cydalio.Win.OLAP

Namespace Win.OLAP.Source
Partial Public Class DialogParameterCurrentValue
    Inherits C1RibbonForm
    Implements IColorSchema

#Region "Initialize ControlState"


#End Region

End Class
End Namespace
