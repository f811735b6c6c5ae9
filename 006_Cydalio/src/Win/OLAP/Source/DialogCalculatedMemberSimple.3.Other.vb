' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
Partial Public Class DialogCalculatedMemberSimple

' Moved out of DialogCalculatedMemberSimple.3.vb: the first member picker, which nothing wires, written for another designer of the dialog (InputOption11 as the operator icon, FormatBox1, LabelExtraObjects/GroupHeaderExtraObjects)
' and another member picker (DialogSelectFilterMembers.IsM1/M1/GetMdx/MaxDepth, OlapConnection, MdxParser); DialogCalculatedMemberSimple.Gaps.vb
' picks both members plainly through DialogSelectFilterMembers.

    ''' <summary>
    ''' Does nothing unless the hierarchy exists and has at least one member.
    ''' </summary>
    Private Sub OnButtonSelectM1(ByVal sender As Object, ByVal e As EventArgs)

        Dim boResult As Boolean

        boResult = mvarHierarchy Is Nothing
        If boResult Then Return

        boResult = mvarHierarchy.Members Is Nothing
        If boResult Then Return

        'has members?
        boResult = mvarHierarchy.Members.Count <= 0
        If boResult Then Return

        Dim m1 As New ParserObjects
        Dim mdx As String = String.Empty
        Dim mdx1 As String = String.Empty
        Dim mdxAggregate As String

        Dim osfm As DialogSelectFilterMembers = New DialogSelectFilterMembers(mvarHierarchy _
                               , OlapConnection, True)

        Try
            ' Raises the picker's depth to at least the parser's limit and never lowers it.
            boResult = osfm.MaxDepth < MdxParser.MaxDepth

            If boResult Then
                osfm.MaxDepth = MdxParser.MaxDepth
            End If

            osfm.ImageList = ImageList16
            osfm.IsM1 = True
            osfm.ShowDialog(Me)

            boResult = osfm.DialogOk

            If boResult Then
                'parser objects
                m1 = osfm.M1
                mdx = osfm.GetMdx
                mdx1 = osfm.GetMdxMembers
            End If

            ' m1 starts empty, so cancelling the picker fails this check and keeps the previous
            ' selection.
            boResult = Not m1 Is Nothing AndAlso m1.Count > 0 _
                       AndAlso Not String.IsNullOrEmpty(mdx) _
                       AndAlso Not String.IsNullOrEmpty(mdx1)

            If boResult Then

                MdxParser.Mdx = Trim(mdx)
                MdxParser.Parse(m1)

                mdx1 = Trim(mdx1)

                ' More than one member is wrapped in Aggregate({...}) so the set yields one value
                ' for the arithmetic.
                boResult = m1.Count > 1

                If boResult Then
                    mdxAggregate = String.Empty
                    mdxAggregate = mdxAggregate & "Aggregate" & vbCrLf
                    mdxAggregate = mdxAggregate & "(" & vbCrLf
                    mdxAggregate = mdxAggregate & "{" & vbCrLf
                    mdxAggregate = mdxAggregate & mdx1 & vbCrLf
                    mdxAggregate = mdxAggregate & "}" & vbCrLf
                    mdxAggregate = mdxAggregate & ")" & vbCrLf
                    mdx1 = mdxAggregate
                End If

                mvarMdx1 = mdx1
                mvarM1 = m1

            End If

        Finally
            ' Runs even when parsing throws, so the picker is always disposed.
            boResult = Not osfm Is Nothing

            If boResult Then osfm.Dispose()
        End Try

    End Sub

End Class
End Namespace
