' Left out (README): written for another segmentation editor (a repository-backed SegmentationControl with department/product perspectives, pnlSegmentation and node-size toggles; a language text table Segmentation*Text/Menu*Text and node-size menus no file holds); the editor's own versions are in PowerSegmentation.Gaps.vb; moved line for line from PowerSegmentation.3.vb.

Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP

Partial Public Class PowerSegmentation

    Public ReadOnly Property SegmentationControl As BIAnalysis.Segmentation.SegmentationControl Implements ISegmentationControlEvents.SegmentationControl
        Get

            ' Built once on first access and then reused; this needs Caller to be set already,
            ' because its PowerRepository is read here.
            If Me.mvarSegmentationControl Is Nothing Then
                Me.mvarSegmentationControl = New BIAnalysis.Segmentation.SegmentationControl(Me.ColorSchema, Me.RepositoryDataSource)
                Me.mvarSegmentationControl.FullDepartmentEnabled = Me.StaffPerspective
                Me.mvarSegmentationControl.Repository = Me.Caller.PowerRepository
                Me.mvarSegmentationControl.FullProductEnabled = Me.GoodsPerspective
                ' InitializeLayout runs after the department, product and repository settings are
                ' assigned and before the control is added to the panel.
                Me.mvarSegmentationControl.InitializeLayout()
                Me.mvarSegmentationControl.HostPanel = Me.pnlSegmentation
                Me.pnlSegmentation.Controls.Add(Me.mvarSegmentationControl)
                Me.pnlSegmentation.ColorSchema = Me.ColorSchema
                Me.tbnNodesAsSegments.Checked = False
                Me.tbnNodesAsCustomers.Checked = False
                Me.tbnNodesAsSales.Checked = False
                ' Exactly one node-size button ends up checked when NodeSizeGlobal is Segments,
                ' Customers or Sales; any other value leaves all three unchecked.
                Select Case Me.mvarSegmentationControl.NodeSizeGlobal
                    Case Is = Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Segments
                        Me.tbnNodesAsSegments.Checked = True
                    Case Is = Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Customers
                        Me.tbnNodesAsCustomers.Checked = True
                    Case Is = Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Sales
                        Me.tbnNodesAsSales.Checked = True
                End Select
            End If

            Return Me.mvarSegmentationControl
        End Get

    End Property

End Class
