' The designer form implements status-bar, tooltip, license, color-schema and image-list interface
' members. The status-bar setters write straight to the form's own panel, progress bar and cursor.
' Every property getter here passes the value through from mvarCaller, so the designer mirrors
' whatever tooltip component, license, color schema and image lists its caller holds, and
' mvarCaller must be set before any of them is read.
#Region "Imports"

Imports System.ComponentModel
Imports System.Xml.XPath
Imports System.Runtime.InteropServices

Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Actions
Imports Cydalio.Common.Utilities
Imports Cydalio.Common.IO
Imports Cydalio.Common.WinControls
Imports Cydalio.Common.Interfaces
Imports Cydalio.Win.Common.WinControls
Imports Cydalio.Win.Controls
Imports Cydalio.Win.IO
Imports Cydalio.Excel.IO
Imports Cydalio.Excel.Objects
Imports Cydalio.Excel.Worksheet
Imports Cydalio.Win
Imports Cydalio.Win.Objects
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Actions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Utilities


Imports Cydalio.OlapServer
Imports chatAll = Cydalio.Common.Constants.All

Imports Cydalio.Solutions
Imports Cydalio.Win.SQL


Imports C1.C1Excel
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D

Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Schema


#End Region

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.Common.ISuperToolTip
    Implements IDesignOlapReport
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Solutions.IQueryHistory
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.IColorSchema


#Region "IDesignOlapReport-Methods"

#Region "Events"


#End Region

#Region "Initialisers"

    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers
    End Sub
#End Region

#Region "Setters"

    ''' <summary>
    ''' With MySetProgressBar true, any non-empty text puts the bar at a fixed 50 and empty text
    ''' resets it to 0, so the bar marks "busy" rather than real progress. With MySetProgressBar
    ''' false the bar always returns to 0. For example, SetPanelProgress("Loading") shows "Loading"
    ''' at 50, while SetPanelProgress() clears the text and the bar.
    ''' </summary>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
        SBPanelStatus.Text = MyText

        If MySetProgressBar Then
            If SBPanelStatus.Text = "" Then
                SBProgressBar.Value = 0
            Else
                SBProgressBar.Value = 50
            End If
        Else
            SBProgressBar.Value = 0
        End If

        ' Refresh repaints the status bar at once, so the new text and bar value appear even if
        ' the caller keeps the UI thread busy straight afterwards.
        CVSTatusBar.Refresh()
    End Sub


    ''' <summary>
    ''' The cursor is set on the form, so it shows over the form and any child control that does not
    ''' set its own cursor.
    ''' </summary>
    Public Sub SetCursor(ByVal MyCursor As System.Windows.Forms.Cursor) Implements IStatusBar.SetCursor
        Me.Cursor = MyCursor
    End Sub
#End Region

#Region "ISuperToolTip-Members"

    ''' <summary>
    ''' The caller's tooltip component is returned itself, so the designer shares that instance and
    ''' its settings.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            Return mvarCaller.C1SuperTooltip

        End Get
    End Property

    Public Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            Return (mvarCaller.ShowToolTips)

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

#End Region

#Region "QueryHistory-Methods"
    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon

    End Sub

#End Region

#Region "ILicense-Members"

    ''' <summary>
    ''' The license level is read from the caller on every access, never cached here.
    ''' </summary>
    Public ReadOnly Property License() As LicenseEnum Implements Cydalio.Common.ILicense.License
        Get
            Return (mvarCaller.License)

        End Get
    End Property

#End Region

#Region "IColorSchema-Members"

    Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return (mvarCaller.ColorSchema)

        End Get
        Set(ByVal MyValue As ColorSchemaEnum)

        End Set
    End Property

#End Region

#Region "IImageList-Members"

    ''' <summary>
    ''' All three image lists come from the caller, so the designer's icons match the caller's at
    ''' each size.
    ''' </summary>
    Public ReadOnly Property ImageList32() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList32
        Get
            Return (mvarCaller.ImageList32)

        End Get
    End Property

    Public ReadOnly Property ImageList16() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList16
        Get
            Return (mvarCaller.ImageList16)

        End Get
    End Property

    Public ReadOnly Property ImageList24() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList24
        Get
            Return (mvarCaller.ImageList24)

        End Get

    End Property
#End Region

#End Region

End Class
