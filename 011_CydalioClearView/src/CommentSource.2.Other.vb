' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from CommentSource.2.vb.

Imports Cydalio.Common.Constants
Imports System.Reflection
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports System.IO

Partial Public Class CommentSource

    Friend Sub ShowComments(ByVal MyItem As IBaseDocument)

        ' Clearing first means that if reading the document's comments throws, the box stays empty
        ' and keeps none of the previous document's text.
        Me.rtbComments.Text = ""
        Try
            Me.Comments = MyItem.Comments

        Catch e As Exception
            Me.rtbComments.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' This replaces the panel's visible content as a side effect. It returns the box's plain Text,
    ''' not the string passed in.
    ''' </summary>
    Friend Function GetComments(ByVal MyComments As String) As String
        Me.rtbComments.Text = ""
        Me.Comments = MyComments
        Return Me.rtbComments.Text
    End Function

    Public ReadOnly Property CommentFile() As String

        Get

            Dim di As DirectoryInfo

            Dim DirectoryPath As String

            ' The getter has side effects, but only on the first read. It picks a unique folder
            ' under the solution's user directory, for example
            ' <UserDirectory>\<unique>\CPComments.rtf. It recursively deletes any existing folder
            ' with that name, recreates it and clears the comments. The .rtf file itself is not
            ' written here.
            If mvarCommentFile = "" Then
                DirectoryPath = Me.Caller.Solution.UserDirectory & "\" & UniqueName(False, True)
                mvarCommentFile = DirectoryPath & "\CPComments.rtf"

                di = New System.IO.DirectoryInfo(DirectoryPath)
                If di.Exists Then
                    di.Delete(True)
                End If
                di.Create()
                Me.Comments = ""
            End If

            Return mvarCommentFile
        End Get

    End Property

End Class
