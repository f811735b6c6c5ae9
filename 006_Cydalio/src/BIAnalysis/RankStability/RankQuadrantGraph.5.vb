' Supplies the graph's caption colour and draws caption text with it, and hands focus to the
' hosting panel when the graph is pressed. The colour schema is kept in a field behind
' ColorSchema. CaptionForeColor reads that field every time DrawText builds its brush, so a schema
' change shows on the next draw.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Imports Cydalio.Common
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls

Imports C1.Win.C1Chart3D

Namespace BIAnalysis.RankStability
Partial Public Class RankQuadrantGraph
    Inherits RankAnalysisScrollableControl

#Region " Public Properties "

    ''' <summary>
    ''' Black schemas get white text, silver schemas get black, and blue schemas or any other value
    ''' get MidnightBlue.
    ''' </summary>
    Public ReadOnly Property CaptionForeColor() As System.Drawing.Color
        Get
            Select Case Me.ColorSchema
                Case ColorSchemaEnum.Office2007Blue
                    Return Color.MidnightBlue
                Case ColorSchemaEnum.Office2007Silver
                    Return Color.Black
                Case ColorSchemaEnum.Office2007Black
                    Return Color.White
                Case ColorSchemaEnum.Office2010Blue
                    Return Color.MidnightBlue
                Case ColorSchemaEnum.Office2010Silver
                    Return Color.Black
                Case ColorSchemaEnum.Office2010Black
                    Return Color.White
                Case Else
                    Return Color.MidnightBlue
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The setter only stores the value and does not trigger a repaint.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Return Me.mvarColorSchema
        End Get
        Set(ByVal value As ColorSchemaEnum)
            Me.mvarColorSchema = value
        End Set
    End Property

#End Region

#Region " Drawing Routines "

    ''' <summary>
    ''' Draws one left-aligned line that never wraps, ends in an ellipsis when too wide, and
    ''' underlines the character after '&amp;'.
    ''' </summary>
    Protected Sub DrawText(ByVal MyGraphics As Graphics, ByVal MyText As String, ByVal MyBound As Rectangle)

        Dim myFont As Font
        Dim myTextRect As RectangleF
        Dim myTop As Integer

        myFont = New Font(Me.Font, FontStyle.Regular)

        Using myBrush As SolidBrush = New SolidBrush(Me.CaptionForeColor)
            Dim myFormat As StringFormat = New StringFormat()
            myFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            myFormat.Trimming = StringTrimming.EllipsisCharacter
            myFormat.Alignment = StringAlignment.Near
            myFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show

            ' Centres the text vertically, for example Y=10, Height=30 and font height 13 gives 10
            ' + 15 - CInt(6.5) = 19, because CInt rounds half to even. The rectangle keeps the
            ' full bound height, so it reaches below the bound.
            myTop = MyBound.Y + CInt(MyBound.Height / 2) - CInt(Me.Font.Height / 2)
            myTextRect = New RectangleF(MyBound.X, myTop, MyBound.Width, MyBound.Height)

            MyGraphics.DrawString(MyText, myFont, myBrush, myTextRect, myFormat)
            myFormat.Dispose()
            myFont.Dispose()
        End Using

    End Sub

#End Region

#Region " Mouse Events Handlers "

    Protected Overridable Sub OnMeMouseDown(ByVal MySender As System.Object, ByVal e As MouseEventArgs)
        Dim OK As Boolean
        Dim WhatToMove As SmartPanel

        If Me.Parent IsNot Nothing Then
            ' The exact-type comparison means a panel that only derives from SmartPanel does not
            ' count.
            If Me.Parent.GetType Is GetType(SmartPanel) Then
                OK = True
            Else
                OK = False
            End If
        Else
            OK = False
        End If


        If OK = True Then
            WhatToMove = CType(Me.Parent, SmartPanel)
            ' A press on the graph makes its hosting panel the active one.
            WhatToMove.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Does nothing here, and derived classes may override it.
    ''' </summary>
    Protected Overridable Sub OnMeMouseUp(ByVal MySender As System.Object, ByVal e As MouseEventArgs)

    End Sub

#End Region

End Class
End Namespace
