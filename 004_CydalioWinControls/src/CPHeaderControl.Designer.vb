<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CPHeaderControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then

                If mvarCPHeaders IsNot Nothing Then

                    If mvarCPHeaders.Count > 0 Then
                        mvarCPHeaders.Clear()
                    End If

                    RemoveHandler mvarCPHeaders.Clearing, AddressOf OnHeadersClearing
                    RemoveHandler mvarCPHeaders.Cleared, AddressOf OnHeadersCleared
                    RemoveHandler mvarCPHeaders.Inserting, AddressOf OnHeaderInserting
                    RemoveHandler mvarCPHeaders.Inserted, AddressOf OnHeaderInserted
                    RemoveHandler mvarCPHeaders.Removing, AddressOf OnHeaderRemoving
                    RemoveHandler mvarCPHeaders.Removed, AddressOf OnHeaderRemoved

                End If

                If components IsNot Nothing Then
                    components.Dispose()
                End If

            End If

        Finally
            MyBase.Dispose(disposing)

        End Try

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'CPHeaderControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(193, 219, 255)
        Me.Name = "SuperHeaderControl"
        Me.ResumeLayout(False)

    End Sub

End Class
