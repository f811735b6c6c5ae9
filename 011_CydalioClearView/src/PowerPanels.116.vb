' Builds the main ribbon window and sets up its navigation and licence display. A shared factory
' is the only way to create the form; its constructor shows a splash image from the assembly's
' resources and fills the icon lists. It then builds the navigation pages, start page and ribbon
' menus in a fixed order before applying the language captions. The navigation bar holds three
' panels, each hosting a source control that receives the form as an IPowerPanel. Activation state
' drives a ribbon button and a days-left label, refreshed at startup and again after the
' activation button is clicked.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Lormetro.Core

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Declarations"

#Region "Properties"

#Region "Source Properties"

#Region "MetaDataItems"

#End Region


#End Region

#Region "Settings"

#End Region

#End Region


#End Region

#Region "Methods"

#Region "Main"
    ''' <summary>
    ''' Computes the days left as the key's end date minus today's date at midnight, keeping only
    ''' the whole-day part of the TimeSpan.
    ''' </summary>
    Private Sub PrepareLicenceMenus()

        Dim mFeaturesTimeTrail As KeyActivationData
        Dim mFeaturesTimeTrailDays As Integer
        Dim dt As Date
        Dim mFeaturesTimeTrailDate As Date
        Dim mDiff As TimeSpan

        ' The activation button shows only while the product is not activated, and the activation
        ' label with the days left follows the same state.
        Me.RBActivatePowerPanel.Visible = Not IsActivated()

        If Me.RBActivatePowerPanel.Visible Then

            Me.RLActivation.Visible = True

            mFeaturesTimeTrail = ModuleMain.KeyActivationData

            ' With no activation data the label stays visible but keeps whatever text it already
            ' had.
            If mFeaturesTimeTrail IsNot Nothing Then
                dt = Now
                mFeaturesTimeTrailDate = dt.Date
                ' Example: an end date of the 20th at 18:00 minus the 15th at 00:00 gives 5 days
                ' 18 hours, so the label reads "5 days left". After expiry the count goes
                ' negative, such as "-2 days left".
                mDiff = mFeaturesTimeTrail.KeyEndDate.Subtract(mFeaturesTimeTrailDate)
                mFeaturesTimeTrailDays = mDiff.Days
                Me.RLActivation.Text = (mFeaturesTimeTrailDays.ToString & " days left")
            End If

        Else

            Me.RLActivation.Visible = False

        End If

    End Sub

#End Region


#End Region


#Region "Form Control Events"

#Region "Main"

    ''' <summary>
    ''' Runs the same display logic as PrepareLicenceMenus, but only after ModuleMain.Activate, so
    ''' the button and label show the state that follows the activation attempt.
    ''' </summary>
    Private Sub RBActivatePowerPanel_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim mFeaturesTimeTrail As KeyActivationData
        Dim mFeaturesTimeTrailDays As Integer
        Dim dt As Date
        Dim mFeaturesTimeTrailDate As Date
        Dim mDiff As TimeSpan

        ' The button is re-evaluated after this call, so a successful activation hides it and the
        ' label in the same click.
        ModuleMain.Activate()

        Me.RBActivatePowerPanel.Visible = Not IsActivated()

        If Me.RBActivatePowerPanel.Visible Then

            Me.RLActivation.Visible = True

            mFeaturesTimeTrail = ModuleMain.KeyActivationData

            If mFeaturesTimeTrail IsNot Nothing Then
                dt = Now
                mFeaturesTimeTrailDate = dt.Date
                mDiff = mFeaturesTimeTrail.KeyEndDate.Subtract(mFeaturesTimeTrailDate)
                mFeaturesTimeTrailDays = mDiff.Days
                Me.RLActivation.Text = (mFeaturesTimeTrailDays.ToString & " days left")
            End If

        Else

            Me.RLActivation.Visible = False

        End If

    End Sub

#End Region

#End Region


#Region "Events Table Controls"


    ''' <summary>
    ''' Each source control is created only while its field is Nothing, so later calls add no second
    ''' copy to a panel.
    ''' </summary>
    Private Sub PrepareNavigationPages()

        If Me.SolutionsSource Is Nothing Then

            Me.SolutionsSource = New SolutionSource(CType(Me, IPowerPanel))

            Me.SolutionsSource.Dock = DockStyle.Fill

            Me.C1PanelSolutions.Controls.Add(Me.SolutionsSource)

            ' These indexes must exist in the image lists, which the constructor fills before
            ' calling this method.
            Me.C1PanelSolutions.Button.Image = Me.ImageList32.Images(23)
            Me.C1PanelSolutions.Button.SmallImage = Me.ImageList16.Images(23)
            Me.C1PanelSolutions.Button.Text = CaptionSolutions
            Me.C1PanelSolutions.Button.ToolTipText = CaptionSolutions

            Me.SolutionsSource.InitialiseControlState()

        End If

        If Me.ReportServersSource Is Nothing Then

            Me.ReportServersSource = New RSSource(CType(Me, IPowerPanel))

            Me.ReportServersSource.Dock = DockStyle.Fill

            Me.C1PanelReportingServices.Controls.Add(Me.ReportServersSource)

            Me.C1PanelReportingServices.Button.Image = Me.ImageList32.Images(6)
            Me.C1PanelReportingServices.Button.SmallImage = Me.ImageList16.Images(107)
            Me.C1PanelReportingServices.Button.Text = CaptionReportServers
            Me.C1PanelReportingServices.Button.ToolTipText = CaptionReportServers

            Me.ReportServersSource.InitialiseControlState()

        End If

        If Me.RepositoriesSource Is Nothing Then

            Me.RepositoriesSource = New RepositorySource(CType(Me, IPowerPanel))

            Me.RepositoriesSource.Dock = DockStyle.Fill

            Me.C1PanelRepository.Controls.Add(Me.RepositoriesSource)

            Me.C1PanelRepository.Button.Image = Me.ImageList32.Images(25)
            Me.C1PanelRepository.Button.SmallImage = Me.ImageList16.Images(1)
            Me.C1PanelRepository.Button.Text = CaptionRepositories
            Me.C1PanelRepository.Button.ToolTipText = CaptionRepositories

        End If

    End Sub

#Region "Event Table Controls"

#Region "ObjectExplorer"
    ''' <summary>
    ''' Each click flips the collapsed state. It then sets the collapsed-bar text from whichever of
    ''' the three panels is selected.
    ''' </summary>
    Private Sub ObjectExplorer_CollapseButtonClick(ByVal sender As Object, ByVal e As CancelEventArgs)

        Me.ObjectExplorer.Collapsed = Not Me.ObjectExplorer.Collapsed

        ' Select Case True takes the first branch whose condition holds; if the selected element
        ' is none of the three panels, the bar text keeps its previous value.
        Select Case True
            Case Me.ObjectExplorer.SelectedElement Is Me.C1PanelSolutions
                Me.ObjectExplorer.CollapsedBarText = "NavBarCollapsedBarText:" & CaptionSolutions
            Case Me.ObjectExplorer.SelectedElement Is Me.C1PanelReportingServices
                Me.ObjectExplorer.CollapsedBarText = "NavBarCollapsedBarText:" & CaptionReportServers
            Case Me.ObjectExplorer.SelectedElement Is Me.C1PanelRepository
                Me.ObjectExplorer.CollapsedBarText = "NavBarCollapsedBarText:" & CaptionRepositories
        End Select

    End Sub
#End Region
#End Region


#End Region

#Region "Shared Methods"


    ''' <summary>
    ''' The constructor is private, so this is how callers obtain the form; the licence argument
    ''' defaults to License.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyCmdArgs() As String, Optional ByVal MyLicenseEnum As LicenseEnum = LicenseEnum.License) As PowerPanels

        Return New PowerPanels(MyCmdArgs, MyLicenseEnum)

    End Function


#End Region

#Region "Constructor"

    Private Sub New(ByVal MyCmdArgs() As String, Optional ByVal MyLicenseEnum As LicenseEnum = LicenseEnum.License)

        ' Both flags stay True while the form is being built and are cleared only at the end; if a
        ' step throws, they stay True and the wait cursor remains.
        mvarFirstPass = True
        mvarIsStartup = True

        Me.Cursor = Cursors.WaitCursor

        Dim mAssembly As Assembly = Assembly.GetExecutingAssembly()
        ' GetManifestResourceStream returns Nothing when no resource has this name, and building
        ' the Bitmap would then fail before the form is initialised.
        Dim mStream As Stream = mAssembly.GetManifestResourceStream("PowerPanels.png")
        Dim mBitmap As New Bitmap(mStream)
        Dim mSplashScreen As New SplashScreen(mBitmap)

        ' Pauses for 200 milliseconds with the splash already created, before the controls are
        ' built.
        Thread.Sleep(200)

        InitializeComponent()

        Me.Text = "PowerPanels"

        ' ToolStripManager.Renderer is shared, so this renderer applies to every tool strip in the
        ' application, not just this form.
        ToolStripManager.Renderer = New Office2007Renderer.Silver2010.Office2007Renderer()

        mvarLanguage = LanguageEnum.English
        mvarLicense = LicenseEnum.Trial

        ' The image lists are filled before anything reads them by index.
        Me.PrepareIcons16()
        Me.PrepareIcons24()
        Me.PrepareIcons32()

        Me.PrepareNavigationPages()
        Me.InitialiseStartPage()
        Me.InitializeRecentDocumentList()

        Me.InitialiseNewDashboardButtons(Me.RSBNewDashboard)
        Me.InitialiseNewDashboardButtons(Me.RSBNewDashboard1)
        Me.InitialiseNewDashboardButtons(Me.RBNewSheetDashBoard)
        Me.PrepareLicenceMenus()
        Me.PrepareConditionalMenus()
        Me.PrepareSegAnalysisRibbonMenus()
        Me.PrepareLowAreaMenus()
        Me.PrepareHighAreaMenus()
        Me.PrepareDistibutionMenus(False)
        Me.PreparePageLayoutMenus()
        Me.PrepareBorderStyles()
        Me.PreparePivotTableStyleMenus()
        Me.PrepareInsertFunctionMenus()
        Me.CreateSparklinesMenu()
        Me.CreatePieGraphElements()
        Me.CreateScatterGraphElements()
        Me.CreateBarGraphElements()
        Me.CreateColumnGraphElements()
        Me.CreateLineGraphElements()
        Me.CreateAreaGraphElements()
        Me.CreateOtherGraphElements()
        Me.CreateLegendMenus()
        Me.CreateGridLineMenus()
        Me.CreateDataLabelElements()
        Me.CreateAxisMenus()
        ' The captions of the menus built above are set by the language's resources.
        Me.ResetLanguage()

        ' The command-line arguments are stored only after every prepare and create step above has
        ' run.
        mvarCmdArgs = MyCmdArgs

        ' The splash closes before its bitmap is disposed, and the bitmap before its stream,
        ' because a GDI+ bitmap built from a stream needs the stream open for as long as the
        ' bitmap is used.
        mSplashScreen.Close()
        mBitmap.Dispose()
        mStream.Dispose()

        Me.Cursor = Cursors.Default

        mvarFirstPass = False
        mvarIsStartup = False

    End Sub

#End Region

#Region "Properties"


    ''' <summary>
    ''' Returns the form's own stored key data, which is a separate field from
    ''' ModuleMain.KeyActivationData used by the licence display.
    ''' </summary>
    Public ReadOnly Property KeyData() As KeyActivationData
        Get
            Return mvarKeyData
        End Get
    End Property



#End Region



End Class
