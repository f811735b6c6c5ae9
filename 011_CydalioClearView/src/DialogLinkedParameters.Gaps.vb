' DialogLinkedParameters: members its own code uses and no file of the first commit holds (issue 12).

Partial Public Class DialogLinkedParameters

    ' Fields its InitializeComponent creates and no file declares.
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents SuperHeader1 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SuperHeader2 As Cydalio.Win.Controls.CPHeader

End Class
