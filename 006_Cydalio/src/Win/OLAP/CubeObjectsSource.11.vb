Imports C1.Win.C1Chart
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.DataTypes
Imports Cydalio.Solutions.ExceptionManagement
Imports Cydalio.OlapServer.Common
Imports Cydalio.Common.Classes
Imports ultra = Cydalio.Common.UltraTypes
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Classes

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource
        Inherits System.Windows.Forms.TreeView

#Region "Variables"
#End Region


#Region "Nested Functions/Sub"



#End Region

    End Class

End Namespace
