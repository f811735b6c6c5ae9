' Loads 24-pixel icons from the assembly's embedded resources into ImageList24, then uses them for
' the RAM ribbon item's large image and for the form's own icon.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP

Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.SQL
Imports Lormetro.Client
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.ReportingServices

Partial Public Class PowerPanels
       Inherits C1.Win.C1Ribbon.C1RibbonForm
       Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

       Private Sub PrepareIcons24()
           ' Clearing first makes each call rebuild the list from empty, so the index read below
           ' refers to this call's icons.
           Me.ImageList24.Images.Clear()
           Dim _parentAssembly = System.Reflection.Assembly.GetExecutingAssembly()
           Dim s = _parentAssembly.GetManifestResourceStream("RAM.ico")
           Using icoRAM As New System.Drawing.Icon(s)
               AddIcon(icoRAM, Me.ImageList24)
           End Using
           s.Dispose()
           ' Index 0 is the first image added after the Clear, which comes from RAM.ico.
           Me.RAM.LargeImage = Me.ImageList24.Images(0)
           s = _parentAssembly.GetManifestResourceStream("PowerPanels24.ico")
           Using ico As New System.Drawing.Icon(s)
               AddIcon(ico, Me.ImageList24)
               Me.Icon = ico
           End Using
           s.Dispose()
           ' The icon assigned inside the Using block is disposed at End Using, so a fresh copy,
           ' left undisposed, becomes the form's icon.
           s = _parentAssembly.GetManifestResourceStream("PowerPanels24.ico")
           Dim ico24 As New System.Drawing.Icon(s)
           s.Dispose()
           If ico24 IsNot Nothing Then
               Me.Icon = ico24
           End If
       End Sub

   End Class
