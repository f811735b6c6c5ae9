' Supplies tool strip renderers that paint strips and menus from one colour table per scheme. Each
' renderer passes three colours from SkinColorConstants to an Office2007ColorTable: a back colour,
' a border colour and a selected colour. The table derives every colour it overrides from those
' three. Strip gradients run from two lightened steps of the back colour down to the back colour
' itself. Borders use the border colour, hover and selection use the selected colour, and pressed
' buttons use a slightly darkened selected colour.
Imports Cydalio.Common.Constants

''' <summary>
''' Tool strip renderers in the program's colour schemes, set as ToolStripManager.Renderer: the
''' Office 2007 blue scheme here, the Silver2010 and Black2010 schemes in the namespaces below.
''' </summary>
Namespace Office2007Renderer

    ''' <summary>
    ''' The blue scheme; the renderers in Silver2010 and Black2010 share this class name and differ
    ''' only in the three constants they pass.
    ''' </summary>
    Public Class Office2007Renderer
        Inherits ToolStripProfessionalRenderer

        Public Sub New()
            MyBase.New(New Office2007ColorTable(SkinColorConstants.BackColor_Blue2007, SkinColorConstants.Border_Blue_Active, SkinColorConstants.BackColor_Blue_Active))
        End Sub
    End Class

    ''' <summary>
    ''' The colours of one scheme: a back colour the strips shade from, a border colour and the
    ''' colour of a selected or pressed item.
    ''' </summary>
    Friend Class Office2007ColorTable
        Inherits ProfessionalColorTable

        Private mvarBackColor As Color
        Private mvarBorderColor As Color
        Private mvarSelectedColor As Color

        Public Sub New(ByVal MyBackColor As Color, ByVal MyBorderColor As Color, ByVal MySelectedColor As Color)
            mvarBackColor = MyBackColor
            mvarBorderColor = MyBorderColor
            mvarSelectedColor = MySelectedColor
            ' The colours this table does not override come from the base table's own palette
            ' rather than the system colours.
            Me.UseSystemColors = False
        End Sub

        Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
            Get
                ' The three-step gradient runs LightLight, then Light, then the plain back colour,
                ' so each strip is lightest at its start.
                Return ControlPaint.LightLight(mvarBackColor)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
            Get
                Return ControlPaint.Light(mvarBackColor)
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
            Get
                Return mvarBackColor
            End Get
        End Property
        Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
            Get
                ' Menu strips use no gradient: both ends are the plain back colour.
                Return mvarBackColor
            End Get
        End Property
        Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
            Get
                Return mvarBackColor
            End Get
        End Property
        Public Overrides ReadOnly Property StatusStripGradientBegin() As Color
            Get
                ' Status strips skip the LightLight step and shade from Light down to the back
                ' colour.
                Return ControlPaint.Light(mvarBackColor)
            End Get
        End Property
        Public Overrides ReadOnly Property StatusStripGradientEnd() As Color
            Get
                Return mvarBackColor
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
            Get
                ' The image margin beside menu items repeats the three-step tool strip gradient.
                Return ControlPaint.LightLight(mvarBackColor)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
            Get
                Return ControlPaint.Light(mvarBackColor)
            End Get
        End Property
        Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
            Get
                Return mvarBackColor
            End Get
        End Property
        Public Overrides ReadOnly Property ToolStripBorder() As Color
            Get
                ' Strip, menu and item borders all use the one border colour.
                Return mvarBorderColor
            End Get
        End Property
        Public Overrides ReadOnly Property MenuBorder() As Color
            Get
                Return mvarBorderColor
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemBorder() As Color
            Get
                Return mvarBorderColor
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelected() As Color
            Get
                ' Hover and selection are flat: the plain item and both gradient ends share the
                ' selected colour.
                Return mvarSelectedColor
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As Color
            Get
                Return mvarSelectedColor
            End Get
        End Property
        Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As Color
            Get
                Return mvarSelectedColor
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedGradientBegin() As Color
            Get
                Return mvarSelectedColor
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonSelectedGradientEnd() As Color
            Get
                Return mvarSelectedColor
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedGradientBegin() As Color
            Get
                ' Pressed buttons darken the selected colour by 0.1, on both ends, so a press
                ' reads slightly darker than a hover.
                Return ControlPaint.Dark(mvarSelectedColor, 0.1F)
            End Get
        End Property
        Public Overrides ReadOnly Property ButtonPressedGradientEnd() As Color
            Get
                Return ControlPaint.Dark(mvarSelectedColor, 0.1F)
            End Get
        End Property
    End Class

    Namespace Silver2010
        Public Class Office2007Renderer
            Inherits ToolStripProfessionalRenderer

            Public Sub New()
                ' Silver scheme: the same table built from the silver constants.
                MyBase.New(New Office2007ColorTable(SkinColorConstants.BackColor_Silver2010, SkinColorConstants.Border_Silver_Active, SkinColorConstants.BackColor_Silver_Active))
            End Sub
        End Class
    End Namespace

    Namespace Black2010
        Public Class Office2007Renderer
            Inherits ToolStripProfessionalRenderer

            Public Sub New()
                ' Black scheme: the same table built from the black constants.
                MyBase.New(New Office2007ColorTable(SkinColorConstants.BackColor_Black2010, SkinColorConstants.Border_Black_Active, SkinColorConstants.BackColor_Black_Active))
            End Sub
        End Class
    End Namespace
End Namespace
