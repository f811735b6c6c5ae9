Imports C1.Win.C1Ribbon
Imports C1.C1Excel

Imports Cydalio.Win.SQL
Imports Cydalio.DBServer
Imports Cydalio.Win.OLAP

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection

Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports Cydalio.Win.Controls.Editors

Partial Public Class PowerSQLEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Windows Form Designer generated code "

#End Region


End Class
