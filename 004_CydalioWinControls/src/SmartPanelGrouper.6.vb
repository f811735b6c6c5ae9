' Tooltip and licence settings are read from whichever form currently hosts the control, not from
' the control itself. Each getter calls FindForm on every read and checks by reflection whether
' that form's type implements the matching interface. If it does, the getter returns the form's
' value; otherwise it returns a fixed fallback. Nothing is cached, so moving the control to
' another form changes the results.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports C1.Win.C1SuperTooltip

Partial Public Class SmartPanelGrouper
    Inherits System.Windows.Forms.Control
    Implements IControlOffset
    Implements IDrawBorder
    Implements System.ComponentModel.ISupportInitialize
    Implements IResizeSource
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IColorSchema

#Region "Cydalio.Common implementation"
    ''' <exclude />
    Public Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            Dim Result As Boolean
            Dim ctrlFrm As System.Windows.Forms.Form
            ' FindForm returns Nothing while the control has no form among its parents, which
            ' leads to the False fallback below.
            ctrlFrm = Me.FindForm
            Dim _IsSet As Boolean
            If Not ctrlFrm Is Nothing Then
                Dim iType As System.Type
                ' The lookup uses the interface's full name, obtained from ToString. The flag
                ' becomes True only when the form's type has an interface by that name.
                iType = ctrlFrm.GetType().GetInterface(GetType(Cydalio.Common.ISuperToolTip).ToString())
                If Not iType Is Nothing Then
                    If iType.IsInterface Then
                        _IsSet = True
                    End If
                End If
            End If
            If _IsSet Then
                ' The cast is made only after the check above, so a form without the interface
                ' never reaches it.
                Result = CType(ctrlFrm, Cydalio.Common.ISuperToolTip).ShowToolTips
            Else
                ' Tooltips are off when there is no form or the form does not provide the setting.
                Result = False
            End If
            Return Result
        End Get
        Set(ByVal MyValue As Boolean)
        End Set
    End Property
    ''' <exclude />
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            Dim ctrlFrm As System.Windows.Forms.Form
            ctrlFrm = Me.FindForm()
            Dim _IsSet As Boolean
            If Not ctrlFrm Is Nothing Then
                Dim iType As System.Type
                iType = ctrlFrm.GetType().GetInterface(GetType(Cydalio.Common.ISuperToolTip).ToString())
                If Not iType Is Nothing Then
                    If iType.IsInterface Then
                        _IsSet = True
                    End If
                End If
            End If
            If _IsSet Then
                Return CType(ctrlFrm, Cydalio.Common.ISuperToolTip).C1SuperTooltip
            Else
                ' Callers must handle Nothing here whenever the control is not hosted by a form
                ' that supplies a tooltip component.
                Return Nothing
            End If
        End Get
    End Property
    ''' <exclude />
    Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum Implements Cydalio.Common.ILicense.License
        Get
            Dim ctrlFrm As System.Windows.Forms.Form
            ctrlFrm = Me.FindForm()
            Dim _IsSet As Boolean
            If Not ctrlFrm Is Nothing Then
                Dim iType As System.Type
                ' This is the same name-based reflection check, but against ILicense.
                iType = ctrlFrm.GetType().GetInterface(GetType(Cydalio.Common.ILicense).ToString())
                If Not iType Is Nothing Then
                    If iType.IsInterface Then
                        _IsSet = True
                    End If
                End If
            End If
            If _IsSet Then
                Return CType(ctrlFrm, Cydalio.Common.ILicense).License
            Else
                ' No edition (0) is returned when no hosting form supplies a licence level.
                Return CType(0, Cydalio.Common.Constants.LicenseEnum)
            End If
        End Get
    End Property
#End Region

End Class
