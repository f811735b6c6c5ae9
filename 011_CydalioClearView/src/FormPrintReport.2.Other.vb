' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from FormPrintReport.2.vb.


Partial Public Class FormPrintReport

    Protected Overridable Sub InitailiseControlState()
        Me.mvarCVPrintDocument = New CVPrintDocument(Nothing)

        'Assign the properties to the appropriate controls.
        Me.PrintDocument.Assign(Me.mvarCVPrintDocument)
    End Sub

End Class
