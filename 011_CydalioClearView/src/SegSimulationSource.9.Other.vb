' Left out (README): the apply button's handler of another simulation panel (Segmentation.Operation, Simuation), attached by nothing; moved line for line from SegSimulationSource.9.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Utility
Imports Cydalio.Common.Data
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data

Partial Public Class SegSimulationSource

    ''' <summary>
    ''' Copies the page's simulation and chosen operation into the held segmentation, then hands it
    ''' to the form to run; it does nothing while no segmentation is held.
    ''' </summary>
    Private Sub OnButtonApply(ByVal MySender As System.Object, ByVal e As EventArgs)
        Dim param As System.Windows.Forms.Form
        Dim MyInterfaceList As System.Type

        If Me.mvarSegmentation Is Nothing Then
            Exit Sub
        End If

        mvarSegmentation.SetSimulation(CType(Simuation, Cydalio.Common.Analysis.SegementationSimulation))
        ' Default stays unless a radio button below is checked; Select Case True acts only on the
        ' first checked one.
        Me.mvarSegmentation.Operation = SegmentationEnum.[Default]

        Select Case True
            Case Me.RBSegDefault.Checked
                Me.mvarSegmentation.Operation = SegmentationEnum.[Default]
            Case Me.RBSegMembers.Checked
                Me.mvarSegmentation.Operation = SegmentationEnum.Members
            Case Me.RBSegContribution.Checked
                Me.mvarSegmentation.Operation = SegmentationEnum.Contribution
        End Select

        param = Me.FindForm
        If param IsNot Nothing Then
            ' Only a form implementing ISegmentationControlEvents, found by the interface's full
            ' type name, receives the segmentation; with any other form, or none, the run is not
            ' started.
            MyInterfaceList = param.GetType.GetInterface(GetType(Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents).ToString)
            If MyInterfaceList IsNot Nothing AndAlso MyInterfaceList.IsInterface Then
                CType(param, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents).OnRunSegmentation(Me.mvarSegmentation)
            End If
        End If

    End Sub

End Class
