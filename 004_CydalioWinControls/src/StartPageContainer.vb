' Keeps a StartPage reference behind a property and reduces flicker before the designer builds its
' components.
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Partial Public Class StartPageContainer

    Private mvarPopupTree As StartPage

    ''' <summary>
    ''' Hidden from the designer's property grid; the setter accepts Nothing unchecked.
    ''' </summary>
    <Browsable(False)> Public Property ControlPanel() As StartPage
        Get
            Return Me.mvarPopupTree
        End Get
        Set(ByVal Value As StartPage)
            Me.mvarPopupTree = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Ignores background erase messages, so all painting happens in WM_PAINT.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        InitializeComponent()
    End Sub
End Class
