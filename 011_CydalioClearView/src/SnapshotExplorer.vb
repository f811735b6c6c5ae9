' Hosts a tab control that takes its images from the caller given to the constructor, and builds a
' snapshot grid on the available-members page the first time SimpleGrid is read. The color schema
' is read from the caller, while setting it recolors only the tab control.
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Common.Constants

Public Class SnapshotExplorer
   Implements Cydalio.Common.IColorSchema

   Dim WithEvents mvarSimpleGrid As Cydalio.Win.OLAP.PowerPanelsGrid

   Public Sub New(ByRef MyCaller As Cydalio.ClearView.IPowerPanel)
      MyBase.New()

      'This call is required by the Windows Form Designer.
      Me.InitializeComponent()

      Me.mvarCaller = MyCaller

      ' MyCaller must already be set and not Nothing, because its ImageList32 is read at once.
      Me.TabMain.ImageList = Me.mvarCaller.ImageList32

      Me.TabMain.SelectedPageIndex = 0

   End Sub
   Private mvarCaller As Cydalio.ClearView.IPowerPanel
   Public ReadOnly Property Caller() As Cydalio.ClearView.IPowerPanel
      Get
         Return Me.mvarCaller
      End Get
   End Property
   Public ReadOnly Property SimpleGrid() As Cydalio.Win.OLAP.PowerPanelsGrid
      Get
         ' The grid is created only on the first read, and later reads return the same instance.
         If Me.mvarSimpleGrid Is Nothing Then
            Me.mvarSimpleGrid = Cydalio.Win.OLAP.AdomdPowerPanelsGrid.CreateInstance(Cydalio.Solutions.PowerPanelsGridType.SnapshotSimpleDisplay)

            ' The schema is copied once, when the grid is created, and nothing here updates it
            ' later.
            Me.mvarSimpleGrid.ColorSchema = Me.ColorSchema

            Me.mvarSimpleGrid.Dock = System.Windows.Forms.DockStyle.Fill

            Me.mvarSimpleGrid.BringToFront()

            Me.mvarSimpleGrid.Parent = Me.PageAvailableMembers

            Me.PageAvailableMembers.Controls.Add(Me.mvarSimpleGrid)
         End If

         Return Me.mvarSimpleGrid
      End Get
   End Property

#Region " IColorSchema Implementation "
   Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
      Get
         ' The value comes from Caller rather than from the last set, so a get after a set can
         ' return a different schema.
         Return Me.Caller.ColorSchema
      End Get
      Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
         Me.TabMain.ColorSchema = MyValue
      End Set
   End Property

#End Region


End Class
