' Declares, inside the partial PowerPanels ribbon form, a recent-documents list type with a
' delegate signature for loading a document by file name and a ribbon list item subclass for its
' entries, and defines PPCopyPanel, a plain holder pairing a panel ID with an arbitrary tag.
Imports System.Windows.Threading
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.BIReporting
Imports Cydalio.ClearView.PowerPanels.PowerPanelsRepositoryRef
Imports System.Data.SqlServerCe
Imports C1.Win.C1Report
Imports System.Deployment.Application
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Command
Imports System.Data.Common
Imports Cydalio.BIAnalysis.Segmentation
Imports System.DirectoryServices
Imports C1.C1Excel
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports System.Collections.Concurrent
Imports C1.C1Report.OM

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, ClearView.IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents



#Region "Recent Documents"

    Partial Private Class RecentDocumentList
        ''' <summary>
        ''' Any method taking one file name string and returning nothing can be bound to this
        ''' delegate.
        ''' </summary>
        Public Delegate Sub LoadDocumentDelegate(ByVal filename As String)

        Partial Public Class RecentDocumentItem
            Inherits C1.Win.C1Ribbon.RibbonListItem

        End Class
    End Class

#End Region

End Class

Public Class PPCopyPanel

    Public PanelID As String
    Public Tag As Object

    ''' <summary>
    ''' Starts with an empty ID rather than Nothing, so PanelID can be compared or concatenated
    ''' without a null check.
    ''' </summary>
    Sub New()

        Me.PanelID = String.Empty
        Me.Tag = Nothing

    End Sub

    ''' <summary>
    ''' Stores both arguments as given without checks, so a Nothing ID passed here stays Nothing.
    ''' </summary>
    Sub New(ByVal MyPanelID As String, ByVal MyTag As Object)
        Me.PanelID = MyPanelID
        Me.Tag = MyTag
    End Sub

End Class
