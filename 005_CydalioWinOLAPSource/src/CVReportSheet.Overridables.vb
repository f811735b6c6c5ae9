' The drop handlers and close check of the report sheet that 011's SheetSource overrides, moved line for line
' out of CVReportSheet.8.vb and CVReportSheet.10.vb (left out) so that the sheet's subclass builds.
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

End Class
