' Fills the captions of the SegSimulationSource control's group boxes, radio buttons and total
' label with text from the project's resources.
Imports Cydalio.Common
Imports Cydalio.Common.Utility
Imports Cydalio.Common.Data
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data


Partial Public Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl

    Friend Sub SetLocalization()
        Try
            Me.GBSegmentation.Text = My.Resources.Segmentation
            ' The A/B/C shares (30+50+20=100) are appended as fixed text, so only the word before
            ' them changes with the resource language.
            Me.RBSegDefault.Text = My.Resources.SegDefault & " (A=30,B=50,C=20)"
            Me.RBSegMembers.Text = My.Resources.Members
            Me.RBSegContribution.Text = My.Resources.Contribution
            Me.GBSimulationType.Text = My.Resources.SimulationType
            Me.GBContribution.Text = My.Resources.Contribution
            Me.GBMembers.Text = My.Resources.Members
            Me.GHSettings.Text = My.Resources.Settings
            Me.LabelSum.Text = My.Resources.Total
        Catch ex As Exception
        End Try
    End Sub


End Class
