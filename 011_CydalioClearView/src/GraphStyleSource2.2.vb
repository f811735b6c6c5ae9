' Left out (README): a second graph style explorer (GraphStyleSource is the built one, in GraphStylesExplorer): nothing that builds creates it.
#Region " Imports "
Imports Cydalio.Common
Imports Cydalio.Olap.Server
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP

Imports System.ComponentModel
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls
#End Region

Partial Public Class GraphStyleSource2
    Inherits System.Windows.Forms.UserControl

#Region " Declarations "

#End Region

#Region " Constructors / Destructors "

    ''' <summary>
    ''' InitializeComponent must run first, because it creates the controls. The field is cleared
    ''' after it, which overwrites anything assigned during it.
    ''' </summary>
    Public Sub New()

        ' The InitializeComponent() call is required for Windows Form designer support.
        InitializeComponent()

        ' Add any initialization after the call to InitializeComponent()
        mvarPivotGraph2D = Nothing
    End Sub

#End Region

End Class
