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
    ''' Sets the panel background from the caller's colour scheme. A scheme value not listed here
    ''' leaves the current background unchanged.
    ''' </summary>
    Friend Sub InitialiseColorSchema()

        ' mvarCaller must be set, so this only works after the constructor has stored the caller.
        Select Case Me.mvarCaller.ColorSchema
            Case ColorSchemaEnum.Original
                Me.pnlComments.BackColor = SystemColors.Window
            Case ColorSchemaEnum.Green
                Me.pnlComments.BackColor = Color.Honeydew
            Case ColorSchemaEnum.Pink
                Me.pnlComments.BackColor = Color.LavenderBlush
            Case ColorSchemaEnum.Blue
                Me.pnlComments.BackColor = Color.AliceBlue
            Case ColorSchemaEnum.Theme
                Me.pnlComments.BackColor = Theme.TextBoxBackColor

            Case ColorSchemaEnum.TRS
                Me.pnlComments.BackColor = Color.WhiteSmoke
        End Select
    End Sub

End Class
