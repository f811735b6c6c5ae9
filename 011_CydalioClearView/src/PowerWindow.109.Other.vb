' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.109.vb.

Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports C1.Common
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Collections
Imports Cydalio.Common.ExceptionManagement
Imports Cydalio.Common.Utilities
Imports Cydalio.Common.Filters
Imports Cydalio.Common.Printing
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Constants
Imports Cydalio.Win.Controls.Collections
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Collections
Imports Cydalio.Win.OLAP.Utilities
Imports Cydalio.Win.OLAP.Constants
Imports Cydalio.Win.OLAP.Printing
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Constants
Imports Cydalio.BIAnalysis.Regression
Imports Cydalio.BIAnalysis.Correlation
Imports Cydalio.BIAnalysis.Timeseries

Partial Public Class PowerWindow

    ''' <summary>
    ''' Prepares the window in three independent steps: icon and image lists, then ribbon event
    ''' wiring, then colour schemes and visual style. Each step has its own Try that passes failures
    ''' to LogError and lets the next step run. Within a step, the first exception skips the rest of
    ''' that step.
    ''' </summary>
    Private Sub InitialiseControls(ByVal MyReportSheets As Cydalio.Solutions.ReportSheetTypes)
        Try
            Dim MyAssembly As Reflection.Assembly = Me.GetType.Assembly
            ' GetManifestResourceStream gives Nothing when no embedded resource has exactly this
            ' name, and the Icon cannot then be built. The exception lands in the Catch, and the
            ' image-list assignments below are skipped too.
            Dim MyStream As IO.Stream = MyAssembly.GetManifestResourceStream("PowerPanels24.ico")
            Me.Icon = New System.Drawing.Icon(MyStream)
            ' Both execute buttons take ImageList32 as their large list and ImageList16 as their
            ' small one. MyDiagnostics gets only a small list.
            btnExecuteReport.LargeImageList = Me.ImageList32
            btnExecuteReport.SmallImageList = Me.ImageList16
            btnExecuteAnalysis.LargeImageList = Me.ImageList32
            btnExecuteAnalysis.SmallImageList = Me.ImageList16
            MyDiagnostics.SmallImageList = Me.ImageList16
        Catch ex As Exception
            LogError(Me, ex)
        End Try
        Try
            ' Every TabHome group, command and view item below feeds the same
            ' TabHomeRibbonItemsEvent, which receives them all. cmbDAX is the only one wired
            ' through ComboSelectedItemChanged rather than ItemClick. A new ribbon group needs its
            ' own line here, and an AddHandler that throws leaves all later groups unwired.
            AddHandler TabHome.MyRibbonGroupCommandUndo.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupCommandRedo.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupGraphFilters.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupFilterFields.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupArrange.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonReportUserCommandExplore.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonReportUserCommandCreateReport.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonReportUserCommandDistribute.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonReportUserCommandDefaults.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonReportUserCommandEmailDistribute.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonViewTrendingCharts.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonViewShowProperties.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonViewHideProperties.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonViewFullScreen.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupGraphType.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupProperties.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupSliced.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupSearch.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonViewShowDetail.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.cmbDAX.ComboSelectedItemChanged, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupNavigation.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupHome.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupOutput.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupData.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupAnalyse.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupAlerts.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupNetworkData.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupAutomation.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonReportUserCommand.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonPrintGroup.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupExport.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupShare.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupDocument.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonViewGroup.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupWorkspace.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonGroupPivotFilters.ItemClick, AddressOf TabHomeRibbonItemsEvent
            AddHandler TabHome.MyRibbonSupportGroup.ItemClick, AddressOf TabHomeRibbonItemsEvent
        Catch ex As Exception
            LogError(Me, ex)
        End Try
        Try
            ' CByte converts the stored setting and raises an exception for values outside 0 to
            ' 255, which ends this step at the Catch.
            SetSuperToolTipStyle(CByte(ApplicationWindowsData.SuperToolTipStyle))
            Dim mvarExplorerTypes As New ExplorerTypes
            mvarExplorerTypes.MyControl = Me
            mvarExplorerTypes.MyExplorerManager = MyLocalExplorerManager
            mvarExplorerTypes.MyToolStrip = Nothing
            mvarExplorerTypes.myImageList = Me.ImageList16
            mvarExplorerTypes.mvarFilterType = ReportFilterTypeConstants.CurrentFilter
            mvarExplorerTypes.mvarExternalDeviceSerial = -1
            ' The same ColorSchema byte goes to the window, to every language owner that
            ' implements IColorSchema and to each non-Nothing component below, so all of them
            ' share one scheme.
            SetColorSchema(CByte(ApplicationWindowsData.ColorSchema))
            ' Selection on the tabbed-MDI appearance is turned off before its visual style is set
            ' by name through XTSetProperty.
            MyAppearanceTabbedMDI.AllowSelect = False
            XTSetProperty(MyAppearanceTabbedMDI.VisualStyle, "Office2007Black")

            ' Each owner is tested with GetInterface on the interface's full name, so owners
            ' without IColorSchema are skipped instead of failing the cast. An owner of Nothing
            ' would raise an exception at GetType and end the whole step.
            If LanguageCollection.Count > 0 Then
                For Each mvarLanguage As C1.Win.C1Command.Language In Me.LanguageCollection
                    If CType(mvarLanguage.Owner, Object).GetType.GetInterface(GetType(Cydalio.Common.IColorSchema).FullName) IsNot Nothing Then
                        Dim mvarLocal As Cydalio.Common.IColorSchema = CType(mvarLanguage.Owner, Cydalio.Common.IColorSchema)
                        mvarLocal.SetColorSchema(CByte(ApplicationWindowsData.ColorSchema))
                    End If
                Next
            End If
            ' Each component is checked for Nothing first, so a missing status strip, ribbon form,
            ' tabbed MDI, docking manager or multi-report dock is passed over.
            If mvarStatusStrip IsNot Nothing Then mvarStatusStrip.SetColorSchema(CByte(ApplicationWindowsData.ColorSchema))
            If mvarRibbonForm IsNot Nothing Then mvarRibbonForm.SetColorSchema(CByte(ApplicationWindowsData.ColorSchema))
            If MyAppearanceTabbedMDI IsNot Nothing Then MyAppearanceTabbedMDI.SetColorSchema(CByte(ApplicationWindowsData.ColorSchema))
            If mvarUltimateDockingManager IsNot Nothing Then mvarUltimateDockingManager.SetColorSchema(CByte(ApplicationWindowsData.ColorSchema))
            If mvarDockMultiReport IsNot Nothing Then mvarDockMultiReport.SetColorSchema(CByte(ApplicationWindowsData.ColorSchema))
        Catch ex As Exception
            LogError(Me, ex)
        End Try
    End Sub

End Class
