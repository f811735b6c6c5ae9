Partial Public Class DistributionExplorer

    ''' <summary>
    ''' Gives each text box among MyControls (and, when MyNested, among their children) that has no
    ''' shortcut menu of its own the usual edit menu: Cut, Copy, Paste and Select all.
    ''' </summary>
    Private Sub SupportShortcutMenu(ByVal MyControls As Control.ControlCollection, ByVal MyNested As Boolean)
        For Each MyControl As Control In MyControls
            If TypeOf MyControl Is TextBoxBase AndAlso MyControl.ContextMenuStrip Is Nothing Then
                Dim MyTextBox As TextBoxBase = CType(MyControl, TextBoxBase)
                Dim MyMenu As New ContextMenuStrip
                MyMenu.Items.Add("Cut", Nothing, Sub() MyTextBox.Cut())
                MyMenu.Items.Add("Copy", Nothing, Sub() MyTextBox.Copy())
                MyMenu.Items.Add("Paste", Nothing, Sub() MyTextBox.Paste())
                MyMenu.Items.Add("Select all", Nothing, Sub() MyTextBox.SelectAll())
                MyControl.ContextMenuStrip = MyMenu
            End If
            If MyNested Then SupportShortcutMenu(MyControl.Controls, True)
        Next
    End Sub

End Class
