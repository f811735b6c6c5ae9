' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from CommentExplorer.vb.

Imports System.IO
Imports System.Reflection
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Document
Imports Cydalio.OlapServer.OlapEngine
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection.UI
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CElement
Imports Cydalio.Win.Controls.CRichTextBox
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Source

Partial Public Class CommentExplorer

    ''' <summary>
    ''' Shows the comments of the given document in the editor.
    ''' </summary>
    Friend Sub ShowComments(MyItem As IBaseDocument)

        ' The box is cleared first, so a failed load leaves it empty instead of showing the
        ' previous document's comment.
        Me.rtbComments.Text = ""
        Try
            Me.CommentRtf = ShowItemComments(MyItem)
        Catch ex As Exception

            ' A load failure is swallowed here and the editor is left empty.
            Me.rtbComments.Text = ""
        End Try
        ' IsChanged is reset only when the loaded comment has text. An empty comment or a failed
        ' load leaves the flag as it was.
        If Not String.IsNullOrEmpty(Me.rtbComments.Text) Then
            Me.IsChanged = False
        End If
    End Sub

End Class
