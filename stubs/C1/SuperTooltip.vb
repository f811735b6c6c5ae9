' Stand-in for the ComponentOne C1SuperTooltip (C1.Win.C1SuperTooltip), built on the Windows Forms ToolTip.
' The HTML text the program passes is shown as plain text (tags dropped, line breaks kept, a table's cells apart).
Imports System.Text.RegularExpressions

Namespace C1.Win.C1SuperTooltip

    Public Enum BackgroundGradient
        None
        Blue
        Silver
        Gold
    End Enum

    Public Class C1SuperTooltip
        Inherits ToolTip
        Public Sub New()
        End Sub
        Public Sub New(container As System.ComponentModel.IContainer)
            MyBase.New(container)
        End Sub
        Public Property Font As Font
        Public Property BackgroundGradient As BackgroundGradient
        Public Property Opacity As Double = 1
        ''' <summary>Images the tool tip texts refer to by key.</summary>
        Public ReadOnly Property Images As New Dictionary(Of String, Image)

        ''' <summary>The plain text of an HTML fragment.</summary>
        Friend Shared Function PlainText(html As String) As String
            If String.IsNullOrEmpty(html) Then Return ""
            Dim t = Regex.Replace(html, "<\s*(br|/p|/tr|/div|/h\d)\s*/?>", vbCrLf, RegexOptions.IgnoreCase)
            t = Regex.Replace(t, "</td>\s*<td[^>]*>", " ", RegexOptions.IgnoreCase)
            t = Regex.Replace(t, "<[^>]*>", "")
            Return System.Net.WebUtility.HtmlDecode(t).Trim()
        End Function

        Public Overloads Sub Show(text As String, control As Control, location As Point)
            MyBase.Show(PlainText(text), control, location)
        End Sub

        Public Overloads Sub Show(text As String, control As Control, location As Point, duration As Integer)
            MyBase.Show(PlainText(text), control, location, duration)
        End Sub

        Public Overloads Sub Show(text As String, control As Control)
            MyBase.Show(PlainText(text), control)
        End Sub

        Public Overloads Sub SetToolTip(control As Control, caption As String)
            MyBase.SetToolTip(control, PlainText(caption))
        End Sub

        Public Overloads Sub Hide(control As Control)
            MyBase.Hide(control)
        End Sub
    End Class

End Namespace
