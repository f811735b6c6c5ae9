' Answers "what is current" and "give me the explorer" questions for the rest of the program
' through the interfaces the window implements. Image lists come straight from Caller. The current
' document is read from the tab selected in DockingTabFill. The current sheet and all panel
' accessors build on that document, so a Nothing at any level passes down as Nothing instead of
' raising an error. The three explorers are each built on first access, kept in an mvar field and
' placed in DockingTabRight, so that control must exist before any explorer is requested.
#Region " Imports Namespace "

Imports System.ComponentModel

Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid

Imports Cydalio.BIAnalysis
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Constants
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports PowerPanels.Repositories

#End Region

Partial Public Class PowerWindow
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements Cydalio.Win.OLAP.IPivotTableEvents,
             Cydalio.Win.OLAP.ISQLTableEvents,
             Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents,
             IStatusBar,
             Cydalio.Win.OLAP.IRankTrendTableEvents,
             Cydalio.Win.OLAP.IDistributionAnalysisEvents,
             Cydalio.Win.OLAP.IDAXTableEvents,
             Cydalio.Win.OLAP.IPivotGraph3DEvents,
             Cydalio.Win.OLAP.IPivotGraphEvents,
             ISmartPanel,
             IExplorers,
             Cydalio.Common.ILicense,
             IExecuteDocuments,
             ICurrentObjects,
             Cydalio.Common.IImageList,
             Cydalio.Common.ISuperToolTip,
             Cydalio.Common.ILocalization,
             Cydalio.Common.IColorSchema

#Region " Public Property(s) "

#Region " ColorSchema "

#Region " Property - ColorSchema As ColorSchemaEnum "

#Region " Main Code "


#End Region

#End Region

#End Region

#Region " Icons/Images  "

#Region " Property - ImageList32 As ImageList "

  ''' <summary>
  ''' The image lists are owned by PowerPanel; these properties only pass them on.
  ''' </summary>
  Public ReadOnly Property ImageList32() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList32
    Get
      Return Me.Caller.ImageList32
    End Get
  End Property

#End Region

#Region " Property - ImageList16 As ImageList "

  ''' <summary>
  ''' Same pass-through as ImageList32. Nothing here caches the list, so each read goes back to
  ''' Caller.
  ''' </summary>
  Public ReadOnly Property ImageList16() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList16
    Get
      Return Me.Caller.ImageList16
    End Get
  End Property

#End Region

#Region " Property - ImageList24 As ImageList "

  ''' <summary>
  ''' Same pass-through pattern, for the 24-pixel list.
  ''' </summary>
  Public ReadOnly Property ImageList24() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList24
    Get
      Return Me.Caller.ImageList24
    End Get
  End Property

#End Region

#End Region

#Region " Data Source  "

#Region " Method - RBChangeDataSource_Click "


#End Region

#End Region

#Region " Documents  "

#Region " Property - CurrentDocument As IBaseDocument "

  ''' <summary>
  ''' Returns Nothing when no window is active or the active window does not implement
  ''' IBaseDocument.
  ''' </summary>
  Public ReadOnly Property CurrentDocument() As IBaseDocument Implements ICurrentObjects.CurrentDocument
    Get
      If Not Me.DockingTabFill.SelectedTab Is Nothing Then
        ' GetInterface searches by name, and ToString on a Type gives its namespace-qualified
        ' name. The match therefore needs the selected tab's type to implement IBaseDocument
        ' itself, by full name.
        Dim DocumentInterface As Type = Me.DockingTabFill.SelectedTab.GetType.GetInterface(GetType(IBaseDocument).ToString)
        ' A non-Nothing result already passed the interface check above, so the DirectCast that
        ' follows cannot fail for a matching tab.
        If Not DocumentInterface Is Nothing AndAlso DocumentInterface.IsInterface Then
          Return DirectCast(Me.DockingTabFill.SelectedTab, IBaseDocument)
        Else
          Return Nothing
        End If
      End If
      ' Reached only when no tab is selected in DockingTabFill.
      Return Nothing
    End Get
  End Property

#End Region

#Region " Property - CurrentSheet As CVReportSheet "

  ''' <summary>
  ''' Nothing when there is no current document; the panel properties below inherit this.
  ''' </summary>
  Public ReadOnly Property CurrentSheet() As CVReportSheet Implements ICurrentObjects.CurrentSheet
    Get
      Dim doc As IBaseDocument = Me.CurrentDocument
      If doc Is Nothing Then
        Return Nothing
      Else
        Return doc.CurrentSheet
      End If
    End Get
  End Property

#End Region

  ''' <summary>
  ''' Returns the sheet's MainPanel, not its currently selected panel. When nothing is selected,
  ''' this can still be non-Nothing while CurrentPanel is Nothing.
  ''' </summary>
  Public ReadOnly Property CurrentPanelGrouper() As SmartPanelGrouper Implements ICurrentObjects.CurrentPanelGrouper
    Get
      Dim ss As CVReportSheet
      ss = CurrentSheet
      If Not ss Is Nothing Then
        Return ss.MainPanel
      Else
        Return Nothing
      End If
    End Get
  End Property

  ''' <summary>
  ''' Checks two levels: no sheet gives Nothing, and a sheet with no current panel also gives
  ''' Nothing, instead of dereferencing a missing panel to reach its viewer.
  ''' </summary>
  Public ReadOnly Property CurrentPanelViewer() As Win.Controls.SmartPanelViewer Implements ICurrentObjects.CurrentPanelViewer
    Get
      Dim ss As CVReportSheet
      ss = CurrentSheet
      If Not ss Is Nothing Then
        Return If(ss.CurrentPanel Is Nothing, Nothing, ss.CurrentPanel.SmartPanelViewer)
      Else
        Return Nothing
      End If
    End Get
  End Property

  ''' <summary>
  ''' Passes through the sheet's own CurrentPanel unchanged, so callers must still handle Nothing
  ''' even when a sheet exists.
  ''' </summary>
  Public ReadOnly Property CurrentPanel() As SmartPanel Implements ICurrentObjects.CurrentPanel
    Get
      Dim ss As CVReportSheet
      ss = CurrentSheet
      If Not ss Is Nothing Then
        Return ss.CurrentPanel
      Else
        Return Nothing
      End If
    End Get
  End Property

#End Region

#Region " Cubes/Filters  "

#Region " Property - CubeObjectsExplorer As CubeObjectsExplorer "

  ''' <summary>
  ''' Created on first access, added hidden to the explorer tabs, and returned as the same
  ''' instance afterwards.
  ''' </summary>
  Public ReadOnly Property CubeObjectsExplorer() As CubeObjectsExplorer Implements IExplorers.CubeObjectsExplorer
    Get
      ' The tab is added only on this first call. Later reads return the cached instance, so
      ' DockingTabRight never gets a second "Cube Objects" page.
      If Me.mvarCubeObjectsExplorer Is Nothing Then
        Me.mvarCubeObjectsExplorer = New CubeObjectsExplorer(Me.Caller)
        Me.mvarCubeObjectsExplorer.Name = "Cube Objects"
        Me.mvarCubeObjectsExplorer.Text = "Cube Objects"
        Me.DockingTabRight.TabPages.Add(Me.mvarCubeObjectsExplorer)
        ' Hidden is set after the page is added, so the tab exists in DockingTabRight but stays
        ' invisible until some other code shows it.
        Me.mvarCubeObjectsExplorer.Visible = False
      End If
      Return Me.mvarCubeObjectsExplorer
    End Get
  End Property

#End Region

#Region " Property - FilterExplorer As FilterExplorer "

  ''' <summary>
  ''' Same lazy pattern as CubeObjectsExplorer. The mvarFilterExplorer field is the only reference
  ''' kept, and it stays set for the window's lifetime in the code shown.
  ''' </summary>
  Public ReadOnly Property FilterExplorer() As FilterExplorer Implements IExplorers.FilterExplorer
    Get
      If Me.mvarFilterExplorer Is Nothing Then
        Me.mvarFilterExplorer = New FilterExplorer(Me.Caller)
        Me.mvarFilterExplorer.Name = "Filters"
        Me.mvarFilterExplorer.Text = "Filters"
        Me.DockingTabRight.TabPages.Add(Me.mvarFilterExplorer)
        Me.mvarFilterExplorer.Visible = False
      End If
      Return Me.mvarFilterExplorer
    End Get
  End Property

#End Region

#Region " Property - ConditionalExplorer As ConditionalExplorer "

  ''' <summary>
  ''' Same lazy create-add-hide sequence. The Name and Text set below are the same string as the
  ''' page label, so the page can be found by that name in DockingTabRight.TabPages.
  ''' </summary>
  Public ReadOnly Property ConditionalExplorer() As ConditionalExplorer Implements IExplorers.ConditionalExplorer
    Get
      If Me.mvarConditionalExplorer Is Nothing Then
        Me.mvarConditionalExplorer = New ConditionalExplorer(Me.Caller)
        Me.mvarConditionalExplorer.Name = "Conditional"
        Me.mvarConditionalExplorer.Text = "Conditional"
        Me.DockingTabRight.TabPages.Add(Me.mvarConditionalExplorer)
        Me.mvarConditionalExplorer.Visible = False
      End If
      Return Me.mvarConditionalExplorer
    End Get
  End Property

#End Region

#End Region

#End Region

End Class
