Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Snapshot elements "

    ''' <summary>
    ''' The snapshot element of a grid position (.125's GetSnapshotElements_Row/Column): the member
    ''' a header cell of the shown cell set holds, as a static member; Nothing for another cell.
    ''' </summary>
    Private Function intGetSnapshotElement(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Object
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member = TryCast(Me.GetUserData(MyRow, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
        If MyMember Is Nothing Then Return Nothing
        Return New Cydalio.Olap.Data.StaticMember() With {.CP = MyMember.Caption, .UN = MyMember.UniqueName, .LN = MyMember.LevelName, .LD = MyMember.LevelDepth, .CC = CInt(MyMember.ChildCount)}
    End Function

    ''' <summary>The longest member chain of a row: the header columns.</summary>
    Private ReadOnly Property ParseQueryAsSnapShot_GetMaxRowChainCount() As Integer
        Get
            Return Me.Cols.Fixed
        End Get
    End Property

    ''' <summary>The longest member chain of a column: the header rows.</summary>
    Private ReadOnly Property ParseQueryAsSnapShot_GetMaxChainCount() As Integer
        Get
            Return Me.Rows.Fixed
        End Get
    End Property

#End Region

#Region " Cell notes "

    ''' <summary>Whether a grid cell carries a note of the pivot data (the popup menu's edit/remove items, RefreshCell).</summary>
    Private Function HasCellNote(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Boolean
        Return Me.PivotData IsNot Nothing AndAlso Me.PivotData.PivotCellNotes.Item(MyRow, MyColumn) IsNot Nothing
    End Function

    ''' <summary>The note of a grid cell (column first, as .144 asks), Nothing when it has none.</summary>
    Private Function GetPivotCellNote(ByVal MyColumn As Integer, ByVal MyRow As Integer) As Cydalio.Olap.Data.PivotCellNote
        If Me.PivotData Is Nothing Then Return Nothing
        Return Me.PivotData.PivotCellNotes.Item(MyRow, MyColumn)
    End Function

    ''' <summary>After a note is added or edited: a cell with a note takes the note style, one without the data cells' style.</summary>
    Private Sub RefreshCell(ByVal MyRow As Integer, ByVal MyColumn As Integer)
        Me.SetCellStyle(MyRow, MyColumn, If(Me.HasCellNote(MyRow, MyColumn), Me.Styles.Add("DataStyleCellNote"), Me.Styles("DataStyle")))
    End Sub

    ''' <summary>Before a note is removed: the cell takes the data cells' style again and a shown note is hidden.</summary>
    Private Sub ClearCellNote(ByVal MyRow As Integer, ByVal MyColumn As Integer)
        Me.SetCellStyle(MyRow, MyColumn, Me.Styles("DataStyle"))
        If mvarCellNote IsNot Nothing Then mvarCellNote.Hide()
    End Sub

#End Region

End Class
