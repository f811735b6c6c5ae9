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

End Class
