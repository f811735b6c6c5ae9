' Routes mouse events to shared handlers, copies each panel's preferred width into its layout
' percentage, recolors the viewer and its splitters when the color schema changes, and reads
' tooltip and license settings from the hosting form. ArrangePanels only writes PanelPercent when
' every panel has a nonzero Satellite_W and the total is plausible, then calls
' RefreshGroupController to apply the layout. The tooltip and license properties only read from
' the form that holds the control, falling back to defaults, and their setters ignore the assigned
' value.
Option Strict On
Option Explicit On

Imports C1.Win.C1SuperTooltip
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D

Imports Cydalio.Win.Controls.Editors.SmartPanelDesigner
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings


Partial Public Class SmartPanelViewer
    Inherits Control
    Implements IControlOffset, IDrawBorder, ISupportInitialize, IResizeSource, Common.ILicense, Common.ISuperToolTip, Common.IColorSchema
    Implements IMouseManager

    ''' <summary>
    ''' Has an empty body and is Overridable, so a derived class can supply leave behavior;
    ''' OnMouseLeave invokes it through the interface.
    ''' </summary>
    Friend Overridable Sub DoMouseLeave(ByVal e As EventArgs) Implements IMouseManager.DoMouseLeave

    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' The viewer's own handler runs first, then DoControlMouseDown receives Me as the sender.
        DoMouseDown(e)
        DoControlMouseDown(Me, e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        DoMouseUp(e)
        DoControlMouseUp(Me, e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        DoMouseLeave(e)
        CType(Me, IMouseManager).DoMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        DoMouseMove(e)
    End Sub

    Public Sub ArrangePanels()
        Try
            If mvarSmartPanels Is Nothing Then Exit Sub
            ' With one panel or none there is nothing to share, so the layout stays as it is.
            If mvarSmartPanels.Count <= 1 Then Exit Sub

            Dim Percent As Integer = 0
            For Each Panel As SmartPanel In mvarSmartPanels

                Dim Suppress As Boolean
                Suppress = Panel.Satellite_W = 0

                ' A single panel with Satellite_W of 0 leaves PanelPercent unchanged on every
                ' panel.
                If Suppress Then Exit Sub
                Percent += Panel.Satellite_W

            Next Panel

            If Percent = 0 Then Exit Sub
            If Percent > 100 Then
                ' Totals a little over 100 are accepted, up to one extra point per panel. For
                ' example, three panels of 34 sum to 102, which is at most 103, so they are
                ' applied; a total of 104 would not be.
                If Percent > 100 + mvarSmartPanels.Count Then
                    Exit Sub
                End If
            End If

            For Each Panel As SmartPanel In mvarSmartPanels
                Panel.PanelPercent = Panel.Satellite_W

            Next Panel

            ' Only reached after every PanelPercent has been copied, so the refresh sees the
            ' complete layout.
            RefreshGroupController(Me)
        Catch ex As Exception

        End Try
    End Sub

    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            ' Assigning the current value again does nothing, which avoids recoloring.
            Select Case Not mvarColorSchema.Equals(MyValue)
                Case True
                    mvarColorSchema = MyValue

                    ' A schema value not listed below keeps the current BackColor.
                    Select Case Me.ColorSchema
                        Case ColorSchemaEnum.Blue2007
                            Me.BackColor = SkinColorConstants.BackColor_Blue2007()

                        Case ColorSchemaEnum.Black2007
                            Me.BackColor = SkinColorConstants.BackColor_Black2007()

                        Case ColorSchemaEnum.Silver2007
                            Me.BackColor = SkinColorConstants.BackColor_Silver2007()

                        Case ColorSchemaEnum.Blue2003
                            Me.BackColor = SchemaColors.BackColor_Blue2003

                        Case ColorSchemaEnum.OutOfOffice2003
                            Me.BackColor = SchemaColors.BackColor_OutOfOffice2003

                        Case ColorSchemaEnum.Xpe
                            Me.BackColor = SchemaColors.BackColor_Xpe

                    End Select

                    ' The count checks mean splitters are only looked for when at least two panels
                    ' and three child controls exist.
                    Select Case Me.SmartPanels.Count >= 2 AndAlso Me.Controls.Count >= 3

                        Case True
                            For Each Control As Control In Me.Controls

                                ' An exact type match is used, so a control of a type derived from
                                ' SmartPanelSplitter keeps its color.
                                If Control.GetType Is GetType(SmartPanelSplitter) Then
                                    DirectCast(Control, SmartPanelSplitter).BackColor = Me.BackColor
                                End If

                            Next Control

                    End Select

            End Select

        End Set
    End Property

    Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Dim _SuperTooltip As Form
            Dim _ISuperTooltip As Type

            ' FindForm returns Nothing when the control is not yet placed on a form, for example
            ' while it is being built, so the fallback is False.
            _SuperTooltip = Me.FindForm
            If _SuperTooltip Is Nothing Then
                ShowToolTips = False
            Else
                _ISuperTooltip = _SuperTooltip.GetType.GetInterface(GetType(ISuperToolTip).FullName)
                If _ISuperTooltip IsNot Nothing AndAlso _ISuperTooltip.IsInterface Then
                    ShowToolTips = DirectCast(_SuperTooltip, ISuperToolTip).ShowToolTips
                Else
                    ShowToolTips = False
                End If
            End If
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Like ShowToolTips, this hands back the form's tooltip component when the form implements
    ''' ISuperToolTip, and returns Nothing otherwise.
    ''' </summary>
    Public Property C1SuperTooltip() As C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            Dim _SuperTooltip As Form
            Dim _ISuperTooltip As Type

            _SuperTooltip = Me.FindForm
            If _SuperTooltip Is Nothing Then Return Nothing
            _ISuperTooltip = _SuperTooltip.GetType.GetInterface(GetType(ISuperToolTip).FullName)
            If _ISuperTooltip IsNot Nothing AndAlso _ISuperTooltip.IsInterface Then
                Return DirectCast(_SuperTooltip, ISuperToolTip).C1SuperTooltip
            End If
            Return Nothing
        End Get
        Set(ByVal Value As C1SuperTooltip)

        End Set
    End Property

    Public Property License() As LicenseEnum Implements ILicense.License
        Get
            Dim _License As Form
            Dim _ILicense As Type

            _License = Me.FindForm
            ' Without a form, or when the form does not implement ILicense, Trial is returned.
            If _License Is Nothing Then Return LicenseEnum.Trial
            _ILicense = _License.GetType.GetInterface(GetType(Common.ILicense).FullName)
            If _ILicense IsNot Nothing AndAlso _ILicense.IsInterface Then
                Return DirectCast(_License, ILicense).License
            End If
            Return LicenseEnum.Trial
        End Get
        Set(ByVal Value As LicenseEnum)

        End Set
    End Property

End Class
