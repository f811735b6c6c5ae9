' Declares the ribbon controls for one part of the PowerWindow ribbon form that set visual effect
' parameters. These are numeric boxes for values such as brightness, angle, width and
' transparency, one check box for the soft option, and three toggle buttons that pick a gradient
' shape. Each is declared WithEvents, so methods of the class can react to it through Handles
' clauses.
#Region "Imports"

Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports PowerPanels.Repositories
Imports Lormetro.Core
Imports Cydalio.Win.Controls.Editors
Imports System.Windows.Forms
Imports System.Net.Mail
Imports System.Drawing
Imports Microsoft.Win32

#End Region

Partial Public Class PowerWindow
	Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ILicense, _
    IExplorers, _
    ISmartPanel, _
    Cydalio.Win.OLAP.IPivotTableEvents, _
    Cydalio.Win.OLAP.IPivotGraphEvents, _
    Cydalio.Win.OLAP.IPivotGraph3DEvents, _
    Cydalio.Win.OLAP.IDAXTableEvents, _
    Cydalio.Win.OLAP.IDistributionAnalysisEvents, _
    Cydalio.Win.OLAP.IRankTrendTableEvents, _
    Cydalio.Win.OLAP.ISQLTableEvents, _
    Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, _
    IStatusBar, _
    IExecuteDocuments, _
    ICurrentObjects, _
    Cydalio.Common.IImageList, _
    Cydalio.Common.ISuperToolTip, _
    Cydalio.Common.ILocalization, _
    Cydalio.Common.IColorSchema



#Region "Properties"

    ''' <summary>
    ''' The numeric boxes have no initializer, so each stays Nothing until a control is assigned.
    ''' Assigning a control to a WithEvents field attaches the class's Handles methods to it and
    ''' detaches them from any control it held before.
    ''' </summary>
    Private WithEvents RNBVisualEffectsBrightness As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsStauration As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsHueshift As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsAngle As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsRounding As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsWidth As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsOffset As C1.Win.C1Ribbon.RibbonNumericBox
    ''' <summary>
    ''' This is the only Boolean control in the group: it switches the soft option on or off, where
    ''' its neighbours carry numbers.
    ''' </summary>
    Private WithEvents RCBVisualEffectsSoft As C1.Win.C1Ribbon.RibbonCheckBox
    Private WithEvents RNBVisualEffectsTransparency As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsFocus As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsIntensity As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsScale As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsShift As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsSize As C1.Win.C1Ribbon.RibbonNumericBox
    ''' <summary>
    ''' These declarations do not group the three gradient toggle buttons, so keeping only one
    ''' pressed is left to whatever handles their events.
    ''' </summary>
    Private WithEvents RTBVisualEffectsGradientSimple As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBVisualEffectsGradientTriangle As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBVisualEffectsGradientSigmeBell As C1.Win.C1Ribbon.RibbonToggleButton


#End Region


End Class
