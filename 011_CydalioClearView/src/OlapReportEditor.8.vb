' Left out (README): an older MDX editor (PowerMDXEditor is the built one): nothing that builds creates it.
Imports C1.C1Excel
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.CSharp

Partial Public Class OlapReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.ISuperToolTip
    Implements IStatusBar
    Implements IColorSchema
    Implements IImageList

    Public ReadOnly Property ImageList16() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList16
        Get
            Return Me.MyImageList16
        End Get
    End Property

    Public ReadOnly Property ImageList24() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList24
        Get
            Return Me.MyImageList24
        End Get
    End Property

    ''' <summary>
    ''' Writes the text to the status panel and uses the progress bar as a coarse busy sign. With
    ''' MySetProgressBar True, any non-empty text sets the bar to 50 and empty text resets it to 0,
    ''' so SetPanelProgress("Loading") shows half a bar and SetPanelProgress() clears both. With
    ''' MySetProgressBar False the bar is always 0.
    ''' </summary>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
        Me.SBPanelStatus.Text = MyText
        If MySetProgressBar Then
            If Len(Me.SBPanelStatus.Text) = 0 Then
                Me.SBProgressBar.Value = 0
            Else
                Me.SBProgressBar.Value = 50
            End If
        Else
            Me.SBProgressBar.Value = 0
        End If
        ' Forces an immediate repaint so the new text and bar value appear at once.
        Me.CVStatusBar.Refresh()

    End Sub

    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        ' Placeholders are set first, so they stay visible when no source or cube is loaded.
        ' Tooltips are cleared in the same pass.
        Me.SBPanelServer.Text = "(Server)"
        Me.SBPanelDatabase.Text = "(Database)"
        Me.SBPanelCube.Text = "(Cube)"

        Me.SBPanelServer.ToolTip = String.Empty
        Me.SBPanelDatabase.ToolTip = String.Empty
        Me.SBPanelCube.ToolTip = String.Empty

        ' The cube icon is assigned only once, from index 32, so the image list must hold at least
        ' 33 images.
        If Me.SBPanelCube.SmallImage Is Nothing Then
            Me.SBPanelCube.SmallImage = Me.MyImageList16.Images(32)
        End If

        ' Both checks are needed because a source can exist without a cube, and then the
        ' placeholders remain.
        If Me.CurrentSource IsNot Nothing Then
            If Me.CurrentSource.Cube IsNot Nothing Then
                Me.SBPanelServer.Text = Me.CurrentSource.Cube.Server.ServerName
                Me.SBPanelDatabase.Text = Me.CurrentSource.Cube.Database.Name
                Me.SBPanelCube.Text = Me.CurrentSource.Cube.Name
            End If
        End If
    End Sub


    ''' <summary>
    ''' Left empty, so calls through IStatusBar do nothing on this form.
    ''' </summary>
    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers

    End Sub

    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon

    End Sub

    ' Handle key down
    Private Sub OnME_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Enter acts only while OK is enabled, but Escape and F1 always act. The handlers get
        ' Nothing as sender, so they must not depend on it.
        Dim KeyCode As Keys = e.KeyCode

        Select Case KeyCode
            Case Keys.Enter
                If Me.ButtonOK.Enabled Then
                    ButtonOK_Click(Nothing, EventArgs.Empty)
                End If
            Case Keys.Escape
                ButtonCancel_Click(Nothing, EventArgs.Empty)
            Case Keys.F1
                MenuHelp_Click(Nothing, EventArgs.Empty)
        End Select
    End Sub


    ''' <summary>
    ''' Reads the schema from MyParentForm, which must be set first. The setter discards the value,
    ''' so assigning has no effect.
    ''' </summary>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return Me.MyParentForm.ColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)

        End Set
    End Property

#Region "Menu Help"
    Private Sub MenuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any exception from ShowHelp is swallowed, so a failed help launch shows no message.
        Try
            Dim UrlHelp As String = "http://www.help.example/mdxeditor"
            ShowHelp(UrlHelp)
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
