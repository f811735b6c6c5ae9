' A designer-built user control hosts a rank analysis container and a context menu, and holds the
' colour, gradient, quadrant and query state for drawing a rank quadrant graph. The container is
' docked to fill the control, and both share the same light blue background. Tooltip and licence
' settings are not stored here. Each read looks up the hosting form and forwards to it when that
' form implements the matching interface; otherwise a fixed default is returned.
Option Strict Off
Option Explicit On

Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports System.ComponentModel
Imports System.Drawing

Namespace BIAnalysis.RankStability
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class RankQuadrantGraph
    Inherits RankAnalysisScrollableControl
    Implements Cydalio.Common.IImageList, ISuperToolTip, IColorSchema
    Implements Cydalio.Solutions.IQuery, ILicense, Cydalio.Win.OLAP.IRemoveFromOwner, IPivotGraph

    ''' <summary>
    ''' Owns the context menu built in InitializeComponent, which is why Dispose releases this
    ''' container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Docked to fill, so it always covers the whole client area of the graph, both at its 329 by
    ''' 315 design size and after any resize.
    ''' </summary>
    Friend WithEvents RankAnalysisContainerControl As RankAnalysisContainer
    Protected Friend WithEvents PopupMenu As System.Windows.Forms.ContextMenuStrip

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' PopupMenu was created with components as its container, so disposing components also
        ' disposes the menu.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RankAnalysisContainerControl = New RankAnalysisContainer()
        Me.PopupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SuspendLayout()
        '
        'RankAnalysisContainerControl
        '
        Me.RankAnalysisContainerControl.BackColor = System.Drawing.Color.FromArgb(188, 205, 227)
        Me.RankAnalysisContainerControl.CanvasSize = New System.Drawing.Size(0, 0)
        Me.RankAnalysisContainerControl.CenterPoint = New System.Drawing.Point(0, 0)
        Me.RankAnalysisContainerControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RankAnalysisContainerControl.Location = New System.Drawing.Point(0, 0)
        Me.RankAnalysisContainerControl.Name = "RankAnalysisContainerControl"
        Me.RankAnalysisContainerControl.RSMembers = Nothing
        Me.RankAnalysisContainerControl.Size = New System.Drawing.Size(329, 315)
        Me.RankAnalysisContainerControl.TabIndex = 1
        '
        'PopupMenu
        '
        Me.PopupMenu.Name = "PopupMenu"
        Me.PopupMenu.Size = New System.Drawing.Size(61, 4)
        '
        'RankQuadrantGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(188, 205, 227)
        Me.Controls.Add(Me.RankAnalysisContainerControl)
        Me.Name = "RankQuadrantGraph"
        Me.Size = New System.Drawing.Size(329, 315)
        Me.ResumeLayout(False)
    End Sub

#Region "Members and properties"
    ''' <summary>
    ''' Until assigned, each Color field holds the structure default, Color.Empty, and each
    ''' RectangleF below is empty.
    ''' </summary>
    Dim mvarBackColour1, mvarBackColour2 As Color
    Dim mvarGradientMode As System.Drawing.Drawing2D.LinearGradientMode

    Dim mvarRSMembers As RSMembers

    Dim mvarHeaderColor1, mvarHeaderColor2, mvarHeaderBorderColor, mvarLineColor As Color

    Dim mvarTopLeftRect, mvarTopRightRect, mvarBottomLeftRect, mvarBottomRightRect As System.Drawing.RectangleF

    ''' <summary>
    ''' Colours are kept in pairs, a first and a second colour, in the same way as the back and
    ''' header colours above.
    ''' </summary>
    Dim mvarLowHighColor, mvarLowHighColor2 As Color
    Dim mvarHighHighColor, mvarHighHighColor2 As Color
    Dim mvarLowLowColor, mvarLowLowColor2 As Color
    Dim mvarHighLowColor, mvarHighLowColor2 As Color
    Dim mvarCurrentColor, mvarCurrentColor2 As Color
    Dim mvarRankTrendTable As Cydalio.Win.OLAP.RankTrendTable
    Dim mvarPivotProperties As PivotProperties

    Dim mvarRankQuadrantGraphQuery As RankQuadrantGraphQuery

    ''' <summary>
    ''' Protected, unlike the other fields, so derived controls can read and set the chosen schema
    ''' directly.
    ''' </summary>
    Protected mvarColorSchema As ColorSchemaEnum

#End Region

    ''' <summary>
    ''' Without this step the table field stays Nothing, as it does for a graph built through the
    ''' parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal MyRankTrendTable As Cydalio.Win.OLAP.RankTrendTable)
        ' The parameterless constructor runs InitializeComponent before the table is stored.
        Me.New()
        mvarRankTrendTable = MyRankTrendTable
    End Sub

    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            ' FindForm returns Nothing until the control sits on a form, so the result depends on
            ' where the control is placed at the time of the read.
            Dim MyForm As System.Windows.Forms.Form = Me.FindForm()
            ' The interface check runs again on every read, so moving the control to another form
            ' changes the result without any refresh.
            If MyForm IsNot Nothing Then
                ' The form is matched by interface name, so CType relies on it implementing this
                ' same ISuperToolTip. Nothing is cached: each read looks up the form again.
                Dim MyType As Type = MyForm.GetType().GetInterface(GetType(ISuperToolTip).Name)
                If MyType IsNot Nothing AndAlso MyType.IsInterface Then
                    Return CType(MyForm, ISuperToolTip).C1SuperTooltip
                End If
            End If
            Return Nothing
        End Get
    End Property

    Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Dim MyForm As System.Windows.Forms.Form = Me.FindForm()
            ' The lookup is the same as for C1SuperTooltip, but here the fallback is a plain False
            ' rather than Nothing.
            If MyForm IsNot Nothing Then
                Dim MyType As Type = MyForm.GetType().GetInterface(GetType(ISuperToolTip).Name)
                If MyType IsNot Nothing AndAlso MyType.IsInterface Then
                    Return CType(MyForm, ISuperToolTip).ShowToolTips
                End If
            End If
            ' With no form, or a form without ISuperToolTip, tooltips are off.
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Read-only and resolved through the hosting form at the time of each read, so the same
    ''' control can report different licences on different forms.
    ''' </summary>
    Public ReadOnly Property License() As LicenseEnum Implements ILicense.License
        Get
            Dim MyForm As System.Windows.Forms.Form = Me.FindForm()
            If MyForm IsNot Nothing Then
                Dim MyType As Type = MyForm.GetType().GetInterface(GetType(ILicense).Name)
                If MyType IsNot Nothing AndAlso MyType.IsInterface Then
                    Return CType(MyForm, ILicense).License
                End If
            End If
            ' With no form, or a form without ILicense, the Standard licence applies.
            Return LicenseEnum.Standard
        End Get
    End Property

End Class
End Namespace
