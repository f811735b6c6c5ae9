' Supplies the tooltip and licensing members of this form's interfaces by reading them from
' mvarCaller at each call, so no tooltip or licence state is kept on the form itself. Every getter
' here depends on mvarCaller having been assigned before any caller reads through these
' interfaces.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Olap
Imports Cydalio.Win.Controls.Editors

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema


#Region "Ribbon"
#End Region

#Region "Tooltip"
    ''' <summary>
    ''' Gives callers of ISuperToolTip the tooltip component that mvarCaller currently exposes,
    ''' looked up again on every read.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            ' If mvarCaller is Nothing at this point, the member access throws a
            ' NullReferenceException.
            Return mvarCaller.C1SuperTooltip
        End Get
    End Property

    Public Property ShowToolTips As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            ' The setting is read from the main window, not stored on this form.
            Return mvarCaller.ShowToolTips
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

#End Region

#Region "Licensing"
    ''' <summary>
    ''' Reports through ILicense whatever LicenseEnum value mvarCaller holds at the moment of the
    ''' read, so a change there shows up here at once.
    ''' </summary>
    Public ReadOnly Property License As Cydalio.Common.Constants.LicenseEnum Implements ILicense.License
        Get
            ' The licence comes from the main window rather than being held per window.
            Return mvarCaller.License
        End Get
    End Property
#End Region

#Region "Color Schema"

#End Region

End Class
