' Builds a start-page docking tab that takes its color scheme from the IPowerPanel that creates
' it. It maps that scheme onto a tab visual style and hands the same scheme to the embedded
' explorer. The constructor stores the caller before anything reads the scheme, then sets the
' explorer's owner and loads the page.
Imports Cydalio.Common
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.ClearView.ClearViewCommon

Partial Public Class DockStartPage
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

#Region " Public Objects / Properties "

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

#End Region

#Region " Private Parameters "

#End Region

#Region " Common Procedures "

    Public Sub New(ByRef MyCaller As IPowerPanel)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarCaller = MyCaller
        ' mvarCaller must already be set here, because both Caller and the ColorSchema getter read
        ' it and would otherwise be Nothing.
        Me.ColorSchema = Me.Caller.ColorSchema
        Me.StartPageExplorer.Owner = Me
        Me.LoadStartPage()

    End Sub

#End Region

#Region " Public Properties Implementation "

    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            ' Reads the caller's scheme rather than the value last assigned, so reading back after
            ' a set can return something different.
            Return mvarCaller.ColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' Any value not listed leaves TabMain's style unchanged, yet it still reaches the
            ' explorer below.
            Select Case MyValue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Default
                    Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Blue
                    Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Black
                    Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Black
                Case Cydalio.Common.Constants.ColorSchemaEnum.Silver
                    Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
                Case Cydalio.Common.Constants.ColorSchemaEnum.Aqua
                    Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver
                Case Cydalio.Common.Constants.ColorSchemaEnum.Graphite
                    Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Black
            End Select
            Me.StartPageExplorer.ColorSchema = MyValue

        End Set
    End Property

#End Region


End Class
