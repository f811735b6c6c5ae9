' Builds the member's short tooltip as an HTML fragment. It has a title table holding the caption,
' a grey rule, then an Expression heading over the member's unique name, which is shown as an
' optimized MDX expression broken after each comma and shortened when long.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.BaseObject
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap

Namespace Connectors.Olap

    Partial Public Class CVMember
        Inherits BaseObject

#Region " Properties "


        ''' <summary>
        ''' The HTML is rebuilt on every read, so each access runs OptimizeMdxCommand again.
        ''' </summary>
        Public Overrides ReadOnly Property ShortTooltip() As String
            Get
                Dim expression As String
                Dim row As String
                Dim html As String
                Dim isLong As Boolean

                html = String.Empty
                html = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
                html = Replace(html, "@Title", Me.Caption)
                html = html & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                html = html & "<table>"
                row = "<tr><td><parm>Expression</parm></td></tr>"
                html = html & row

                ' The unique name is optimized first, so the line breaks below go into the
                ' optimized text.
                expression = CommonRoutines.OptimizeMdxCommand(Me.UniqueName)
                ' Each comma is kept and followed by a break, so a name with three commas shows on
                ' four lines.
                expression = Replace(expression, ",", ",<br/>")
                row = "<tr><td><b><parm>@Expression</parm></b></td><td></tr>"
                ' The 500 limit counts the added "<br/>" text, so each comma uses six characters;
                ' a 620-character result keeps at most its first 500 plus "...", without splitting a "<br/>".
                isLong = expression.Length > 500
                If isLong Then
                    row = Replace(row, "@Expression", expression.CutBeforeTag(500) & "...")
                Else
                    ' Expressions of 500 characters or fewer are shown whole, with no ellipsis.
                    row = Replace(row, "@Expression", expression)
                End If
                html = html & row
                ' This closes the table opened before the Expression heading, after its single
                ' value row.
                html = html & "</table>"

                Return html
            End Get
        End Property

#End Region

    End Class

End Namespace
