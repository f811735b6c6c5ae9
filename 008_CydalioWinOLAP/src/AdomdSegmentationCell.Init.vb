Partial Public Class AdomdSegmentationCell

    ''' <summary>
    ''' Empties the cell's simple fields (the tag included, which New does not set); New sets its own
    ''' defaults after this.
    ''' </summary>
    Private Sub InitSimpleMembers()
        mvarTag = Nothing
        mvarCaption = String.Empty
        mvarValue = 0
    End Sub

End Class
