' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.102.vb.


Partial Public Class PowerWindow

    Public ReadOnly Property SelectedStyle() As C1.Win.C1FlexGrid.CellStyle
        Get
            ' A Nothing Tag means no style has been chosen yet.
            If Me.PivotTableStyleButton.Tag Is Nothing Then Return Nothing
            Dim PTStyle As Win.OLAP.IPivotTableStyle = Me.ActiveTableStyle()
            ' This is False when ActiveTableStyle returned Nothing.
            If TypeOf PTStyle Is Win.OLAP.IPivotTableStyle Then
                Return PTStyle.DataCellStyle(CType(Me.PivotTableStyleButton.Tag, Cydalio.Win.OLAP.PivotTableStyles))
            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
