' Hosts a tab strip docked at the bottom with a chart page and a read-only, unsorted grid page,
' and exposes a color theme through IColorSchema. The designer code builds and lays out the
' controls, while the ColorSchema property stores the chosen theme and pushes it to both the grid
' and the tab strip so they change together.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports C1.Win.C1Chart
Imports Cydalio.Common.Utility
Namespace BIAnalysis.RankStability
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RSMemberSource
    Inherits System.Windows.Forms.UserControl
    Implements IColorSchema

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Child components are released only on an explicit Dispose call (disposing True), and
            ' the Nothing check covers a container that was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base control is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RSMemberSource))
        Me.TabMain = New C1.Win.C1Command.C1DockingTab
        Me.CPGraph = New C1.Win.C1Command.C1DockingTabPage
        Me.Graph2DCurrent = New C1.Win.C1Chart.C1Chart
        Me.CPData = New C1.Win.C1Command.C1DockingTabPage
        Me.GridCurrent = New Cydalio.Win.OLAP.RSCurrentMemberGrid
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMain.SuspendLayout()
        Me.CPGraph.SuspendLayout()
        CType(Me.Graph2DCurrent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CPData.SuspendLayout()
        CType(Me.GridCurrent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabMain.Controls.Add(Me.CPGraph)
        Me.TabMain.Controls.Add(Me.CPData)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.Size = New System.Drawing.Size(306, 271)
        Me.TabMain.TabIndex = 0
        Me.TabMain.TabsSpacing = 5
        Me.TabMain.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        Me.TabMain.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'CPGraph
        '
        Me.CPGraph.Controls.Add(Me.Graph2DCurrent)
        Me.CPGraph.Location = New System.Drawing.Point(1, 1)
        Me.CPGraph.Name = "CPGraph"
        Me.CPGraph.Size = New System.Drawing.Size(304, 245)
        Me.CPGraph.TabIndex = 0
        Me.CPGraph.Text = "Graph"
        '
        'Graph2DCurrent
        '
        Me.Graph2DCurrent.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Graph2DCurrent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Graph2DCurrent.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.Graph2DCurrent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Graph2DCurrent.Location = New System.Drawing.Point(0, 0)
        Me.Graph2DCurrent.Name = "Graph2DCurrent"
        Me.Graph2DCurrent.PropBag = resources.GetString("Graph2DCurrent.PropBag")
        Me.Graph2DCurrent.Size = New System.Drawing.Size(304, 246)
        Me.Graph2DCurrent.TabIndex = 24
        '
        'CPData
        '
        Me.CPData.Controls.Add(Me.GridCurrent)
        Me.CPData.Location = New System.Drawing.Point(1, 1)
        Me.CPData.Name = "CPData"
        Me.CPData.Size = New System.Drawing.Size(304, 245)
        Me.CPData.TabIndex = 1
        Me.CPData.Text = "Table"
        '
        'GridCurrent
        '
        Me.GridCurrent.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.GridCurrent.AllowEditing = False
        Me.GridCurrent.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.GridCurrent.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
        Me.GridCurrent.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.GridCurrent.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.GridCurrent.ColorSchema = Cydalio.Common.Constants.ColorSchemaEnum.Blue
        Me.GridCurrent.ColumnInfo = "0,0,0,0,0,100,Columns:"
        Me.GridCurrent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridCurrent.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.GridCurrent.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.GridCurrent.Location = New System.Drawing.Point(0, 0)
        Me.GridCurrent.Name = "GridCurrent"
        Me.GridCurrent.Rows.Count = 0
        Me.GridCurrent.Rows.DefaultSize = 20
        Me.GridCurrent.Rows.Fixed = 0
        Me.GridCurrent.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GridCurrent.ShowThemedHeaders = C1.Win.C1FlexGrid.ShowThemedHeadersEnum.Columns
        Me.GridCurrent.Size = New System.Drawing.Size(304, 246)
        Me.GridCurrent.StyleInfo = resources.GetString("GridCurrent.StyleInfo")
        Me.GridCurrent.TabIndex = 19
        '
        'RSMemberSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "RSMemberSource"
        Me.Size = New System.Drawing.Size(306, 271)
        CType(Me.TabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMain.ResumeLayout(False)
        Me.CPGraph.ResumeLayout(False)
        CType(Me.Graph2DCurrent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CPData.ResumeLayout(False)
        CType(Me.GridCurrent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Holds the last theme applied through the setter, which compares against it to skip repeats;
    ''' a derived control that writes this field directly changes the stored value without restyling
    ''' the grid or tabs.
    ''' </summary>
    Protected mvarColorSchema As ColorSchemaEnum

    Public Property ColorSchema() As Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal MyValue As Constants.ColorSchemaEnum)
            ' InitializeComponent never sets this field, so it starts at the enum's default value
            ' while the designer styles the tab strip and grid as Blue. Assigning the value the
            ' field already holds does nothing, so that first theme is not reapplied.
            If Not mvarColorSchema.Equals(MyValue) Then
                mvarColorSchema = MyValue
                ' The grid takes the theme value as is, while the tab strip needs it mapped to a
                ' C1 visual style below.
                GridCurrent.ColorSchema = MyValue
                ' A theme not listed below leaves the tab strip's style unchanged, though the grid
                ' above has already taken the new value.
                Select Case mvarColorSchema
                    ' For example, switching from Blue to Black2007 gives the grid Black2007 and
                    ' sets the tab strip to Office2007Black.
                    Case ColorSchemaEnum.Blue
                        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
                    Case ColorSchemaEnum.Black
                        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Black
                    Case ColorSchemaEnum.Silver
                        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver
                    Case ColorSchemaEnum.Blue2007
                        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
                    Case ColorSchemaEnum.Black2007
                        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Black
                    Case ColorSchemaEnum.Silver2007
                        Me.TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
                End Select
            End If
        End Set
    End Property

End Class
End Namespace
