' Left out (README): written for a document hosted as an MDI form (MdiChildren, which a docking user control has not); the plain version of each member is in DockMultiReport.Gaps.vb.
#Region " References "
Imports OLAP = Cydalio.Win.OLAP
Imports System.ComponentModel
Imports Cydalio.Common.Constants
Imports C1.C1Command
Imports C1.Win.C1Command
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Interface
Imports Cydalio.Win.OLAP.Source
Imports OLAPConfig_ = Cydalio.Win.OLAP.Source
Imports PowerControlConfig_ = Cydalio.Win.Controls.Editors
#End Region

Partial Public Class DockMultiReport
    Inherits Cydalio.Win.OLAP.Source.CVMultiReport

    ''' <summary>
    ''' Reads the language from the first MDI child that implements ILocalization, while the setter
    ''' writes the value to every such child, so children without the interface are skipped in both
    ''' directions.
    ''' </summary>
    Public Overrides Property Languages() As Constants.LanguageEnum
        Get
            ' When several children hold different languages, the order of MdiChildren decides
            ' which one answers.
            For Each frm As Form In Me.MdiChildren
                If TypeOf frm Is Cydalio.Common.ILocalization Then
                    Return DirectCast(frm, Cydalio.Common.ILocalization).Languages
                End If
            Next
            ' When no child is localizable, Nothing converts to the enum's default value, not to a
            ' null reference.
            Return Nothing
        End Get
        Set(ByVal value As Constants.LanguageEnum)
            If Me.MdiChildren.Length > 0 Then
                For Each frm As Form In Me.MdiChildren
                    ' Matches the interface by its full type name through reflection, a different
                    ' test from the TypeOf check in the getter.
                    Dim interface_ As Type = frm.GetType().GetInterface(GetType(Cydalio.Common.ILocalization).ToString)
                    If interface_ IsNot Nothing Then
                        DirectCast(frm, Cydalio.Common.ILocalization).Languages = value
                    End If
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns ImageList16 of the first MDI child that implements IImageList, or Nothing when no
    ''' child does.
    ''' </summary>
    Public Overrides ReadOnly Property ImageList16() As System.Windows.Forms.ImageList
        Get
            For Each frm As Form In Me.MdiChildren
                Dim interface_ As Type = frm.GetType().GetInterface(GetType(Cydalio.Common.IImageList).ToString)
                If interface_ IsNot Nothing Then
                    Return DirectCast(frm, Cydalio.Common.IImageList).ImageList16
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Uses the same first-match search as ImageList16, so both lists come from one child while the
    ''' MdiChildren order stays unchanged.
    ''' </summary>
    Public Overrides ReadOnly Property ImageList32() As System.Windows.Forms.ImageList
        Get
            For Each frm As Form In Me.MdiChildren
                Dim interface_ As Type = frm.GetType().GetInterface(GetType(Cydalio.Common.IImageList).ToString)
                If interface_ IsNot Nothing Then
                    Return DirectCast(frm, Cydalio.Common.IImageList).ImageList32
                End If
            Next
            Return Nothing
        End Get
    End Property
End Class
