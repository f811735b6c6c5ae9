' Serializes the start page's levels and their nodes into XML-style text and stores it as the
' current panel's body. Save builds everything in one StringBuilder. It writes a Body element
' carrying the panel type, then a StartPageLevels element with, for each level, its type and a
' StartPageNodes list. Each node in that list records its type, caption, style and, for
' solution-file tags, the file name. Every value is placed in a CDATA section, and the panel body
' is replaced only when at least one level exists.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports System.Text
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports PowerPanels.Repositories
Imports C1.Win.C1Command
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports C1.Win.C1Report
Imports Cydalio.Win.OLAP.Source
Imports System.DirectoryServices
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.CSharp
Imports C1.C1Excel
Imports Cydalio.DBServer

Partial Public Class DockStartPage

' Moved out of ClearView.DockStartPage.vb: Save writes the start page's levels into the current
' panel's body through a StartPage.Levels/PanelType and CIVB.CurrentPanel.PanelBody of another start
' page design that this page does not have, and nothing calls it; it stays out of the build (README).

    Friend Sub Save()
        Dim mvarPath As String
        Dim builder As New StringBuilder(String.Empty)
        Dim preNode As StartPageNode

        ' With no levels nothing is appended, so the string stays empty and the check before the
        ' assignment leaves PanelBody as it was.
        If Me.StartPage.Levels.Count > 0 Then

            builder.Append("<Body>")

            ' Type
            builder.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", Me.StartPage.PanelType))

            ' Body is closed before the levels start, so the text holds two top-level elements
            ' side by side: Body, then StartPageLevels.
            builder.Append("</Body>")

            builder.Append("<StartPageLevels>")

            For Each prelevel As StartPageLevel In Me.StartPage.Levels

                builder.Append("<StartPageLevel>")
                ' Type
                builder.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", prelevel.Type.ToString()))

                builder.Append("<StartPageNodes>")
                ' A level with no nodes still gets an empty element, written as
                ' <StartPageNodes></StartPageNodes>.
                If prelevel.Nodes.Count > 0 Then
                    For Each preNode In prelevel.Nodes

                        builder.Append("<StartPageNode>")

                        ' Type
                        builder.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", preNode.Type.ToString()))
                        ' Caption
                        builder.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", preNode.Caption))
                        ' Style
                        builder.Append(Replace("<Style><![CDATA[XXX]]></Style>", "XXX", preNode.Style))

                        ' Tag
                        If preNode.Tag IsNot Nothing Then
                            ' The exact-type comparison writes a Tag element only when the tag's
                            ' runtime type is SolutionFile itself; any other tag type, including a
                            ' subclass, leaves the node without one.
                            If preNode.Tag.GetType() Is GetType(SolutionFile) Then
                                builder.Append("<Tag>")
                                builder.Append(Replace("<SolutionFile><![CDATA[XXX]]></SolutionFile>", "XXX", CType(preNode.Tag, SolutionFile).FileName))
                                builder.Append("</Tag>")
                            End If
                        End If

                        builder.Append("</StartPageNode>")
                    Next
                End If

                builder.Append("</StartPageNodes>")
                builder.Append("</StartPageLevel>")

            Next prelevel

            builder.Append("</StartPageLevels>")

        End If

        mvarPath = builder.ToString()

        If Not String.IsNullOrEmpty(mvarPath) Then
            Me.CIVB.CurrentPanel.PanelBody = mvarPath
        End If

    End Sub

End Class
