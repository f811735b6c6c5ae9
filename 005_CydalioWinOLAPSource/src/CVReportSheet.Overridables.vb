' The drop handlers and close check of the report sheet that 011's SheetSource overrides, and the change of its panels'
' orientation that 011's main window calls, moved line for line
' out of CVReportSheet.8.vb and CVReportSheet.10.vb (left out) so that their callers build.
Imports Cydalio.Solutions

Partial Public MustInherit Class CVReportSheet

    ''' <summary>
    '''  Selected datasource from the project explorer has been dropped
    ''' </summary>
    ''' <param name="MyDataObject"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub DropItemOnCurrentPanel(ByVal MyDataObject As DataSource)

    End Sub

    ''' <summary>
    ''' Selected solution file should be loaded 
    ''' </summary>
    ''' <param name="MySource"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub DropItemOnCurrentPanel(ByVal MySource As SolutionFile)

    End Sub

    Public Overridable Function CanCloseContent() As Boolean
    End Function

    Public Overridable Sub ChangeOrientation()
        ' Only the vertical and horizontal directions are swapped. Any other direction is left as
        ' it is.
        Select Case Me.MainPanel.PanelDirection
            Case Cydalio.Win.Controls.SmartPanelGrouper.PanelDirectionEnum.Vertical
                Me.MainPanel.PanelDirection = Cydalio.Win.Controls.SmartPanelGrouper.PanelDirectionEnum.Horizontal
            Case Cydalio.Win.Controls.SmartPanelGrouper.PanelDirectionEnum.Horizontal
                Me.MainPanel.PanelDirection = Cydalio.Win.Controls.SmartPanelGrouper.PanelDirectionEnum.Vertical
        End Select
    End Sub

End Class
