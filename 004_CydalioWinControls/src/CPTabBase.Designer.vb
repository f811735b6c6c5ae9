<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CPTabBase
    Inherits System.Windows.Forms.UserControl

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' The CPTabBase class disposes itself
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' -----------------------------------------------------------------------------
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (mvarTabPages Is Nothing) Then
                    If mvarTabPages.Count > 0 Then
                        mvarTabPages.Clear()
                    End If
                    RemoveHandler mvarTabPages.Clearing, AddressOf Me.OnPagesClearing
                    RemoveHandler mvarTabPages.Cleared, AddressOf Me.OnPagesCleared
                    RemoveHandler mvarTabPages.Inserting, AddressOf Me.OnPageInserting
                    RemoveHandler mvarTabPages.Inserted, AddressOf Me.OnPageInserted
                    RemoveHandler mvarTabPages.Removing, AddressOf Me.OnPageRemoving
                    RemoveHandler mvarTabPages.Removed, AddressOf Me.OnPageRemoved
                End If
                If Not (mvarHostPanel Is Nothing) Then
                    RemoveHandler mvarHostPanel.MouseEnter, AddressOf Me.OnPageMouseEnter
                    RemoveHandler mvarHostPanel.MouseLeave, AddressOf Me.OnPageMouseLeave
                End If
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Required method for Designer support - do not modify 
    ''' the contents of this method with the code editor.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()

        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    End Sub

#End Region  ' Designer-generated code

End Class
