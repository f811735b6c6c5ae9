' Part of a ribbon form class that holds two DimOlapReport instances whose events the class can
' handle.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Cydalio.Solutions.Repositories
Imports Cydalio.Common.Repositories
Imports Cydalio.Solutions.ReportingServices
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports Cydalio.Win.SQL
Imports Cydalio.OlapServer.Repositories
Imports Microsoft.AnalysisServices
Imports Cydalio.Common
Imports Cydalio.Common.Windows.Forms
Imports Cydalio.Common.Windows.Forms.Controls.CSharp
Imports C1.Win.C1Command
Imports Cydalio


Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this object, and assigning a new instance moves
    ''' those handlers to it.
    ''' </summary>
    Private WithEvents mvarDimensionsSource As DimOlapReport
    ''' <summary>
    ''' A separate field, so its events can be bound by Handles clauses distinct from those of
    ''' mvarDimensionsSource.
    ''' </summary>
    Private WithEvents mvarMeasureSource As DimOlapReport

End Class
