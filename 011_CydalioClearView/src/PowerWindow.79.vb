' Exposes the rank trend table of the window's current sheet through the rank trend table events
' interface, returning Nothing when no sheet is current.
#Region "Imports"
Imports Cydalio.Solutions.BI
Imports Cydalio.Common
Imports Cydalio.Win.Controls.BIDesign
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports Cydalio.ReportingServices.Win
Imports Cydalio.Common.Drawing
Imports Cydalio.Common.Security
Imports Cydalio.BIAnalysis
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Connection
Imports Cydalio.Shared
Imports Cydalio.BIAnalysis.RankStability
#End Region

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Rank Quadrant Graph"
    Public ReadOnly Property RankTrendTable() As RankTrendTable Implements Cydalio.Win.OLAP.IRankTrendTableEvents.RankTrendTable
        Get
            Dim MyReportSheet As CVReportSheet
            Dim MySender As RankTrendTable

            MyReportSheet = Me.CurrentSheet
            ' With no current sheet there is no table to return, so callers must handle Nothing.
            If MyReportSheet Is Nothing Then
                MySender = Nothing
            Else
                ' Read from the sheet on every access, so switching sheets changes the result.
                MySender = MyReportSheet.RankTrendTable
            End If

            Return MySender
        End Get
    End Property
#End Region

End Class
