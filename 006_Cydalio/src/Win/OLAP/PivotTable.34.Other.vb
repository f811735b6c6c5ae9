' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports Cydalio.DBServer
Imports System.Windows.Forms
Imports Cydalio.Common.Utility
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Utility
Imports Cydalio.DBServer.Utility
Imports Cydalio.Common.Constants
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.Serialization
Imports Cydalio.OLapServer.Dictionary
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.CommonFunctions
Imports System.Drawing
Imports Cydalio.Common.Resources
Imports Cydalio.Win.Controls.Interfaces
Imports Cydalio.Common.Classes
Imports System.IO
Imports C1.Win.C1Chart
Imports System.Xml
Imports Cydalio.Solutions.Utility
Imports Cydalio.Win.Controls.Toolbar
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls.Dialog
Imports Cydalio.Olap.Data
Imports C1.Win.C1Command

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable

' Moved out of PivotTable.34.vb: SaveTableSparklines hands on to a SaveSparklines that exists nowhere; only the pending report-file layer (PivotTable.24/.25) would call it.

        Friend Shared Sub SaveTableSparklines(ByVal pivot As Object, ByVal query As Object)
            DirectCast(pivot, PivotTable).SaveSparklines(DirectCast(query, Cydalio.Solutions.PivotQuery))
        End Sub

End Class
End Namespace
