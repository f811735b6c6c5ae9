Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels

' Moved out of PowerPanels.137.vb: this method was written for another docking design (docked
' contents dckSearch, dckReportServer, dckCubeObjects... with Hide and Close), which this form
' does not have and nothing calls; it stays out of the build (README).

    ''' <summary>
    ''' Will close all docking panel that have been opened
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub HideAllDockingContents()

        dckSearch.Hide()
        ' Only the report server panel is closed. The others are hidden, either with Hide or by
        ' setting Visible to False.
        dckReportServer.Close()

        dckCubeObjects.Visible = False
        dckFilter.Visible = False
        dckConditional.Visible = False
        dckSegmentation.Visible = False
        dckDistribution.Visible = False
        dckSolution.Visible = False
        dckProperties.Visible = False
        dckKPIs.Visible = False

    End Sub

End Class
