' Adds to the partial class AdomdPivotTable, which inherits from PivotTable, an override of the
' Languages property that is typed by the LanguageEnum enumeration.
Imports Cydalio.Common.Fonctionnel
Imports Cydalio.Olap.Controls
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.Olap.Javascript.Olap
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Adomd.Connectors
Imports Cydalio.Solutions.Forms
Imports Cydalio.Connectors

Partial Public Class AdomdPivotTable
    Inherits PivotTable







    Public Overrides Property Languages As Cydalio.Common.Constants.LanguageEnum
        Get

        End Get
        Set(value As Cydalio.Common.Constants.LanguageEnum)

        End Set
    End Property

End Class
