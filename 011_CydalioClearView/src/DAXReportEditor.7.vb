' Left out (README): an older DAX editor (PowerDAXEditor is the built one): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command

Imports Cydalio.Common

Imports Cydalio.Common.Constants
Imports Cydalio.Solutions.Constants

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP


Partial Public Class DAXReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IDAXTableEvents


#Region " Ribbon Event "
#End Region

    ''' <summary>
    ''' Resets the server, database and cube panels to placeholder text with empty tooltips, then
    ''' overwrites the text from PivotEngine.Cube, so the placeholders remain whenever no engine or
    ''' cube is loaded.
    ''' </summary>
    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus

        SBPanelServer.Text = "(Server)"
        SBPanelDatabase.Text = "(Database)"
        SBPanelCube.Text = "(Cube)"

        SBPanelServer.ToolTip = String.Empty
        SBPanelDatabase.ToolTip = String.Empty
        SBPanelCube.ToolTip = String.Empty

        ' The image is assigned only while the panel has none, so repeated calls keep whatever
        ' image the cube panel already shows.
        If SBPanelCube.SmallImage Is Nothing Then
            SBPanelCube.SmallImage = imlMenus.Images(32)
        End If

        ' AndAlso short-circuits, so Cube is never read when PivotEngine is Nothing.
        If PivotEngine IsNot Nothing AndAlso PivotEngine.Cube IsNot Nothing Then

            ' Server text comes from the cube's connection data source, database text from the
            ' cube's database name, and cube text from the cube's own name.
            SBPanelServer.Text = PivotEngine.Cube.Connection.DataSource

            SBPanelDatabase.Text = PivotEngine.Cube.Database.Name

            SBPanelCube.Text = PivotEngine.Cube.Name

        End If

    End Sub

    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers

    End Sub

    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon

    End Sub

    ''' <summary>
    ''' All three image list properties read through oColorSchema on every access rather than
    ''' keeping their own copy.
    ''' </summary>
    Public ReadOnly Property ImageList32() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList32
        Get
            Return oColorSchema.ImageList32
        End Get
    End Property

    Public ReadOnly Property ImageList16() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList16
        Get
            Return oColorSchema.ImageList16
        End Get
    End Property

    Public ReadOnly Property ImageList24() As System.Windows.Forms.ImageList Implements Cydalio.Common.IImageList.ImageList24
        Get
            Return oColorSchema.ImageList24
        End Get
    End Property

    ''' <summary>
    ''' The getter reads the current schema from oColorSchema.
    ''' </summary>
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return oColorSchema.ColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
        End Set
    End Property

End Class
