''' <summary>
''' Members of the document that 011's main window reads and no file holds: here from the data
''' the document already keeps.
''' </summary>
Partial Public MustInherit Class CVMultiReport

    ' A document is saved once it stands in a solution file (opened from one or saved to one).
    Public Overridable ReadOnly Property IsSaved() As Boolean Implements IBaseDocument.IsSaved
        Get
            Return mvarSolutionFile IsNot Nothing
        End Get
    End Property

    ' The data source of the current sheet: the tag its sheet definition was made with, which a
    ' new sheet of the document is made with too.
    Public Overridable ReadOnly Property DataSource() As Object Implements IBaseDocument.DataSource
        Get
            If Me.CurrentSheet Is Nothing OrElse Me.CurrentSheet.ReportSheetType Is Nothing Then Return Nothing
            Return Me.CurrentSheet.ReportSheetType.Tag
        End Get
    End Property

End Class
