' DialogLinkedParameters: members its own code uses and no file of the first commit holds.

Imports Cydalio.Solutions

Partial Public Class DialogLinkedParameters

    ' Fields its InitializeComponent creates and no file declares.
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents SuperHeader1 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SuperHeader2 As Cydalio.Win.Controls.CPHeader


    ' Hands the dialog's buttons, keys and lists to their handlers (called by New after InitializeComponent).
    Private Sub InitializeDialog()
        AddHandler ButtonOK.Click, AddressOf OnButtonOkClick
        AddHandler ButtonCancel.Click, AddressOf OnButtonCancelClick
        AddHandler ButtonHelp.Click, AddressOf OnButtonHelpClick
        AddHandler ButtonAdd.Click, AddressOf OnButtonAddLinkedParameter
        AddHandler ButtonDelete.Click, AddressOf OnButtonDeleteLinkedParameter
        AddHandler Me.KeyDown, AddressOf DialogPopupCreateFile_KeyDown
        AddHandler lvDependents.MouseDown, AddressOf lvDependents_MouseDown
        AddHandler lvDependents.Resize, AddressOf lvDependents_Resize
        AddHandler tvParameters.NodeMouseClick, AddressOf tvParameters_NodeMouseClick
    End Sub

    ' True when the list of linked parameters already holds the parameter of that name.
    Private Function ParameterAlreadyLinked(ByVal MyName As String) As Boolean
        For Each MyItem As ListViewItem In lvDependents.Items
            If TypeOf MyItem.Tag Is PivotParameter AndAlso CType(MyItem.Tag, PivotParameter).Name = MyName Then Return True
        Next
        Return False
    End Function

    Private Sub CloseDialog()
        Me.Close()
    End Sub

End Class
