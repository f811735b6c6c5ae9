' Exposes the form's tooltip, licence, image list and colour scheme settings through the
' interfaces it implements by reading each value from the Caller object, and opens a help page
' from a menu click. None of these properties keeps state of its own, so each getter reflects
' Caller at the moment it is read. If Caller is Nothing, they throw NullReferenceException.
#Region " Imports "

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Runtime
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

#End Region

Partial Public Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISegmentationControlEvents
    Implements ISuperToolTip
    Implements IDesignOlapReport
    Implements IStatusBar
    Implements ILocalization
    Implements ILicense
    Implements IImageList
    Implements IColorSchema

#Region " RTBAnalysisNodeSize_OnClick "
#End Region

#Region " Properties "

    <Category("Tooltips"),
       Description("Display Tooltips on Segmentation Navigation Form")>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip _
       Implements ISuperToolTip.C1SuperTooltip
        Get
            ' The component instance that Caller exposes is handed back as is, so tooltip changes
            ' made through this form also affect Caller.
            Return Me.Caller.C1SuperTooltip
        End Get
    End Property

    ''' <summary>
    ''' Assigning ShowToolTips has no effect, because the setter discards the value and the getter
    ''' keeps reading Caller.
    ''' </summary>
    Public Property ShowToolTips() As Boolean _
       Implements ISuperToolTip.ShowToolTips
        Get
            ' The value always comes from the opening panel through Caller, so Caller must be set
            ' before this is read.
            Return Me.Caller.ShowToolTips
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    <Category("Tooltips"),
       Description("Display Tooltips")>
    Public ReadOnly Property License() As LicenseEnum _
       Implements ILicense.License
        Get
            ' The licence level is not cached here, so a change on Caller is seen on the next read
            ' through this form.
            Return Me.Caller.License
        End Get
    End Property

    <Category("BIAnalysis.General"),
       Description("Display Tooltips")>
    Public ReadOnly Property ImageList32() As ImageList _
       Implements IImageList.ImageList32
        Get
            ' The 16, 24 and 32 image list properties all return the same Me.Caller.ImageList16 list.
            Return Me.Caller.ImageList16
        End Get
    End Property

    <Category("BIAnalysis.General"),
       Description("Display Tooltips")>
    Public ReadOnly Property ImageList16() As ImageList _
       Implements IImageList.ImageList16
        Get
            Return Me.Caller.ImageList16
        End Get
    End Property

    <Category("BIAnalysis.General"),
       Description("Display Tooltips")>
    Public ReadOnly Property ImageList24() As ImageList _
       Implements IImageList.ImageList24
        Get
            ' Because this returns Caller's ImageList16, the image size is whatever that list
            ' defines, not necessarily 24.
            Return Me.Caller.ImageList16
        End Get
    End Property

    <Category("BIAnalysis.General"),
       Description("Display Tooltips")>
    Public Property ColorSchema() As ColorSchemaEnum _
       Implements IColorSchema.ColorSchema
        Get
            ' The colour scheme always follows Caller. Assigning a value here does not change what
            ' is returned.
            Return Me.Caller.ColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
        End Set
    End Property

    <Category("BIAnalysis.General"),
       Description("Language-ID")>
    Public Property Languages() As LanguageEnum _
       Implements ILocalization.Languages

#End Region

#Region " ResetLanguage "


#End Region

#Region " Aliases "

    Private Sub MenuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any failure to open the help page is caught, so the click never raises an error.
        Try
            ' Process.Start is given an address rather than a program path, so opening it depends
            ' on the system resolving a handler for that address.
            System.Diagnostics.Process.Start("http://www.analysis-help.example/help/powersegmentation-2")
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
