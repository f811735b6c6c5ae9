' Exposes an InputControlHost's hosted control as a WinForms TextBox or TreeView through a typed
' read-only property.
Imports C1.Win.C1InputPanel

Public Class HostTextBox
    Inherits InputControlHost

    Public ReadOnly Property TextBox() As System.Windows.Forms.TextBox
        Get
            ' The conversion from Control happens at run time, so hosting any other control type
            ' throws InvalidCastException here.
            Return Me.Control
        End Get
    End Property
End Class

Public Class HostTreeView
    Inherits InputControlHost

    Public ReadOnly Property TreeView() As System.Windows.Forms.TreeView
        Get
            Return Me.Control
        End Get
    End Property
End Class
