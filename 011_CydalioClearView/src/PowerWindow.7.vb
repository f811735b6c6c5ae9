Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports C1.C1Report
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports Dw = Cydalio.DBServer
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports C1.Win.C1Command
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis
Imports Cydalio.ClearView.Common.General
Imports Cydalio.ClearView.DistributionAnalysis
Imports Cydalio.ClearView.PivotGraph
Imports Cydalio.ClearView.PivotTable
Imports Cydalio.ClearView.RankTrendTable
Imports Cydalio.ClearView.SQLTable
Imports Cydalio.ClearView.DAXTable
Imports Cydalio.ClearView.PivotTable3D
Imports Cydalio.ClearView.PowerPanels.Certification
Imports Cydalio.ClearView.PowerPanels.Repositories

Partial Public Class PowerWindow
    Inherits C1RibbonForm

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components stays Nothing when the designer adds no components, so it is checked
            ' before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs outside the If so the base form is disposed on both the disposing and the finalizer
        ' path.
        MyBase.Dispose(disposing)
    End Sub


#End Region

    ''' <summary>
    ''' Required by IDAXTableEvents. The body is empty, so every DAX table event is ignored and the
    ''' ByRef MySender and MyData are returned unchanged.
    ''' </summary>
    Public Sub OnDAXTableEvents(ByRef MySender As Cydalio.Win.OLAP.DAXTable, ByVal MyProperty As Cydalio.Win.OLAP.DAXTableEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.IDAXTableEvents.OnDAXTableEvents
    End Sub

End Class
