' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from Graph3DStyleSource.4.vb.

Imports C1.Win.C1Chart3D
Imports Cydalio.Win.OLAP

Partial Public Class Graph3DStyleSource

    Public ReadOnly Property StyleName() As String
        Get
            Dim mvarSelectedItem As ComboItemStyle
            Dim mvarSelectedObject As Object
            Dim mvarBooleanValue As Boolean
            mvarSelectedObject = cboSelectedArea.SelectedItem
            mvarBooleanValue = mvarSelectedObject Is Nothing
            If mvarBooleanValue = True Then
                StyleName = String.Empty
                Exit Property
            End If
            mvarBooleanValue = mvarSelectedObject.GetType IsNot GetType(ComboItemStyle)
            If mvarBooleanValue = True Then
                StyleName = String.Empty
                Exit Property
            End If
            mvarSelectedItem = CType(mvarSelectedObject, ComboItemStyle)
            mvarBooleanValue = mvarSelectedItem.Value Is Nothing
            If mvarBooleanValue = True Then
                StyleName = String.Empty
                Exit Property
            End If
            ' Empty when nothing valid is selected or the item carries no style value, even if it
            ' has a caption.
            StyleName = DirectCast(mvarSelectedItem.Content, String)
        End Get
    End Property

End Class
