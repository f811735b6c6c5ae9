' Supplies fixed RGB colours for skinned screen parts in blue, silver and black families: menu
' items, the empty area of a table, tooltip text, window tabs and buttons, object tree nodes and
' their shadows. Every colour is a Shared parameterless function that builds its Color from
' literal components on each call, so there is no shared state and no call order to respect. Two
' lookups, Item_Selected_NoFocus_BackColor and TableEmptyAreaBackColor, turn a ColorSchemaEnum
' value into one of these colours. Callers pick every other colour directly by name. The
' three-argument Color.FromArgb sets alpha to 255, so every colour here is fully opaque.
Imports System.Drawing

Namespace Constants

    ''' <summary>
    ''' Holds only Shared members, so callers use the class name and never need an instance.
    ''' </summary>
    Public Class SkinColorConstants

#Region "Menu"

        ''' <summary>
        ''' Takes no scheme, so a focused selected menu item has the same back colour in every
        ''' theme, unlike the no-focus variant below.
        ''' </summary>
        Public Shared Function Item_Selected_BackColor() As Color
            Return Color.FromArgb(167, 205, 240)
        End Function

        ''' <summary>
        ''' These three no-focus colours are normally reached through
        ''' Item_Selected_NoFocus_BackColor, which picks one by theme family.
        ''' </summary>
        Public Shared Function Blue_Item_Selected_NoFocus_BackColor() As Color
            Return Color.FromArgb(169, 193, 222)
        End Function

        Public Shared Function Silver_Item_Selected_NoFocus_BackColor() As Color
            Return Color.FromArgb(197, 206, 216)
        End Function

        Public Shared Function Black_Item_Selected_NoFocus_BackColor() As Color
            Return Color.FromArgb(59, 59, 59)
        End Function

        ''' <summary>
        ''' Maps a theme to the back colour of a selected menu item whose control lacks focus. Each
        ''' 2007/2010 pair shares one colour, and theme names without a year use the colour of the
        ''' same family.
        ''' </summary>
        Public Shared Function Item_Selected_NoFocus_BackColor(ByVal MyColorschema As ColorSchemaEnum) As Color
            ' If the value matches none of the nine listed members, control leaves the Select with
            ' no Return. VB then returns the default Color structure, which is Color.Empty.
            ' TableEmptyAreaBackColor behaves differently here, because it falls back to a real
            ' colour.
            Select Case MyColorschema
                Case ColorSchemaEnum.Black, ColorSchemaEnum.Black_2007
                    Return Black_Item_Selected_NoFocus_BackColor

                ' This case is kept apart from the 2007 line but returns the same colour. Example:
                ' Black_2010 gives (59, 59, 59), the same as Black and Black_2007.
                Case ColorSchemaEnum.Black_2010
                    Return Black_Item_Selected_NoFocus_BackColor

                Case ColorSchemaEnum.Blue, ColorSchemaEnum.Blue_2007
                    Return Blue_Item_Selected_NoFocus_BackColor

                ' Example: Blue_2010 leads to Blue_Item_Selected_NoFocus_BackColor and returns
                ' (169, 193, 222).
                Case ColorSchemaEnum.Blue_2010
                    Return Blue_Item_Selected_NoFocus_BackColor

                Case ColorSchemaEnum.Silver, ColorSchemaEnum.Silver_2007
                    Return Silver_Item_Selected_NoFocus_BackColor

                Case ColorSchemaEnum.Silver_2010
                    Return Silver_Item_Selected_NoFocus_BackColor

            End Select

        End Function

#End Region

#Region "Table"

        ''' <summary>
        ''' Read-only property with a parameter, used as TableEmptyAreaBackColor(scheme). It reuses
        ''' the window tab back colours below rather than its own literals. Example: Silver gives
        ''' BackColor_Silver2007, which is (218, 223, 228).
        ''' </summary>
        Public Shared ReadOnly Property TableEmptyAreaBackColor(MyColorschema As ColorSchemaEnum) As System.Drawing.Color
            Get
                Select Case MyColorschema
                    Case ColorSchemaEnum.Black_2007
                        Return BackColor_Black2007

                    ' A scheme name without a year takes the 2007 colour of its family, as in the
                    ' menu lookup.
                    Case ColorSchemaEnum.Black
                        Return BackColor_Black2007
                    Case ColorSchemaEnum.Black_2010
                        Return BackColor_Black2010

                    Case ColorSchemaEnum.Blue
                        Return BackColor_Blue2007

                    Case ColorSchemaEnum.Blue_2007
                        Return BackColor_Blue2007
                    Case ColorSchemaEnum.Blue_2010
                        Return BackColor_Blue2010

                    Case ColorSchemaEnum.Silver
                        Return BackColor_Silver2007
                    Case ColorSchemaEnum.Silver_2007
                        Return BackColor_Silver2007
                    Case ColorSchemaEnum.Silver_2010
                        Return BackColor_Silver2010

                End Select

                ' Reached only when no case returned, for example an enum value outside the nine
                ' listed. Such a value gets blue (188, 205, 227). Because the 2007 and 2010 blue
                ' values are equal, this matches what a Blue scheme would show.
                Return BackColor_Blue2010
            End Get
        End Property

#End Region

#Region "C1SuperTooltip"

        ''' <summary>
        ''' The blue tooltip fore colour (68, 88, 168) is the same value the blue tree nodes use for
        ''' text. Silver uses black and black uses white, and each is a separate literal.
        ''' </summary>
        Public Shared Function Blue_Control_ForeColor() As Color
            Return Color.FromArgb(68, 88, 168)
        End Function

        Public Shared Function Silver_Control_ForeColor() As Color
            Return Color.FromArgb(0, 0, 0)
        End Function

        Public Shared Function Black_Control_ForeColor() As Color
            Return Color.FromArgb(255, 255, 255)
        End Function

#End Region

#Region "Window tab and buttons"

        ''' <summary>
        ''' Each 2007/2010 pair returns identical components. Switching a caller between the two
        ''' years changes nothing on screen unless one literal is edited.
        ''' </summary>
        Public Shared Function BackColor_Blue2007() As Color
            Return Color.FromArgb(188, 205, 227)
        End Function
        Public Shared Function BackColor_Blue2010() As Color
            Return Color.FromArgb(188, 205, 227)
        End Function


        Public Shared Function BackColor_Silver2007() As Color
            Return Color.FromArgb(218, 223, 228)
        End Function
        Public Shared Function BackColor_Silver2010() As Color
            Return Color.FromArgb(218, 223, 228)
        End Function


        Public Shared Function BackColor_Black2007() As Color
            Return Color.FromArgb(190, 190, 190)
        End Function
        Public Shared Function BackColor_Black2010() As Color
            Return Color.FromArgb(190, 190, 190)
        End Function


        ''' <summary>
        ''' Active and Active2 return the same value within each family. Blue's active colour (240,
        ''' 245, 250) is lighter than its inactive one, while silver and black are darker when
        ''' active.
        ''' </summary>
        Public Shared Function BackColor_Blue_Active() As Color
            Return Color.FromArgb(240, 245, 250)
        End Function

        Public Shared Function BackColor_Silver_Active() As Color
            Return Color.FromArgb(206, 211, 216)
        End Function

        Public Shared Function BackColor_Black_Active() As Color
            Return Color.FromArgb(180, 180, 180)
        End Function

        Public Shared Function BackColor_Blue_Active2() As Color
            Return Color.FromArgb(240, 245, 250)
        End Function

        Public Shared Function BackColor_Silver_Active2() As Color
            Return Color.FromArgb(206, 211, 216)
        End Function

        Public Shared Function BackColor_Black_Active2() As Color
            Return Color.FromArgb(180, 180, 180)
        End Function


        ''' <summary>
        ''' Border colours exist only for the active state, and no InActive border is defined here.
        ''' </summary>
        Public Shared Function Border_Blue_Active() As Color
            Return Color.FromArgb(179, 199, 209)
        End Function

        Public Shared Function Border_Silver_Active() As Color
            Return Color.FromArgb(169, 177, 184)
        End Function

        Public Shared Function Border_Black_Active() As Color
            Return Color.FromArgb(137, 137, 137)
        End Function


        ''' <summary>
        ''' The inactive colours repeat the base back colours above, for example blue (188, 205,
        ''' 227). They are separate literals, so editing one does not move the other.
        ''' </summary>
        Public Shared Function BackColor_Blue_InActive() As Color
            Return Color.FromArgb(188, 205, 227)
        End Function

        Public Shared Function BackColor_Silver_InActive() As Color
            Return Color.FromArgb(218, 223, 228)
        End Function

        Public Shared Function BackColor_Black_InActive() As Color
            Return Color.FromArgb(190, 190, 190)
        End Function


        ''' <summary>
        ''' The InActive2 colours match InActive in each family.
        ''' </summary>
        Public Shared Function BackColor_Blue_InActive2() As Color
            Return Color.FromArgb(188, 205, 227)
        End Function

        Public Shared Function BackColor_Silver_InActive2() As Color
            Return Color.FromArgb(218, 223, 228)
        End Function

        Public Shared Function BackColor_Black_InActive2() As Color
            Return Color.FromArgb(190, 190, 190)
        End Function

#End Region

#Region "Objects Tree, Node"

#Region "Header, Rootnode"

        ''' <summary>
        ''' Each node kind in a family comes as a pair of back colours (1 and 2) plus a border and a
        ''' fore colour. In blue, all four kinds share border (145, 166, 194) and text (68, 88,
        ''' 168).
        ''' </summary>
        Public Shared Function SANode_Blue_Root_BackColor1() As Color
            Return Color.FromArgb(222, 236, 252)
        End Function

        Public Shared Function SANode_Blue_Root_BackColor2() As Color
            Return Color.FromArgb(154, 183, 218)
        End Function

        Public Shared Function SANode_Blue_Root_BorderColor() As Color
            Return Color.FromArgb(145, 166, 194)
        End Function

        Public Shared Function SANode_Blue_Root_ForeColor() As Color
            Return Color.FromArgb(68, 88, 168)
        End Function

#End Region

#Region "DataRow, Selected"

        ''' <summary>
        ''' The selected pair holds the root's two values in swapped order, (154, 183, 218) then
        ''' (222, 236, 252).
        ''' </summary>
        Public Shared Function SANode_Blue_Selected_BackColor1() As Color
            Return Color.FromArgb(154, 183, 218)
        End Function

        Public Shared Function SANode_Blue_Selected_BackColor2() As Color
            Return Color.FromArgb(222, 236, 252)
        End Function

        Public Shared Function SANode_Blue_Selected_BorderColor() As Color
            Return Color.FromArgb(145, 166, 194)
        End Function

        Public Shared Function SANode_Blue_Selected_ForeColor() As Color
            Return Color.FromArgb(68, 88, 168)
        End Function

#End Region

#Region "DataRow, not Selected"

        ''' <summary>
        ''' It differs from the root only in BackColor2, (192, 210, 232), which is lighter than the
        ''' root's second colour.
        ''' </summary>
        Public Shared Function SANode_Blue_Data_BackColor1() As Color
            Return Color.FromArgb(222, 236, 252)
        End Function

        Public Shared Function SANode_Blue_Data_BackColor2() As Color
            Return Color.FromArgb(192, 210, 232)
        End Function

        Public Shared Function SANode_Blue_Data_BorderColor() As Color
            Return Color.FromArgb(145, 166, 194)
        End Function

        Public Shared Function SANode_Blue_Data_ForeColor() As Color
            Return Color.FromArgb(68, 88, 168)
        End Function

#End Region

#Region "Summary-Row"

        ''' <summary>
        ''' The second summary colour is pure white, the lightest of the blue node colours.
        ''' </summary>
        Public Shared Function SANode_Blue_Summary_BackColor1() As Color
            Return Color.FromArgb(222, 236, 252)
        End Function

        Public Shared Function SANode_Blue_Summary_BackColor2() As Color
            Return Color.FromArgb(255, 255, 255)
        End Function

        Public Shared Function SANode_Blue_Summary_BorderColor() As Color
            Return Color.FromArgb(145, 166, 194)
        End Function

        Public Shared Function SANode_Blue_Summary_ForeColor() As Color
            Return Color.FromArgb(68, 88, 168)
        End Function

#End Region

#End Region

#Region "Objects Tree, Node Silver"

#Region "Header, Rootnode"

        ''' <summary>
        ''' Silver follows the blue layout. Root and selected swap (206, 211, 216) and (141, 153,
        ''' 165), and every silver node kind uses black text.
        ''' </summary>
        Public Shared Function SANode_Silver_Root_BackColor1() As Color
            Return Color.FromArgb(206, 211, 216)
        End Function

        Public Shared Function SANode_Silver_Root_BackColor2() As Color
            Return Color.FromArgb(141, 153, 165)
        End Function

        Public Shared Function SANode_Silver_Root_BorderColor() As Color
            Return Color.FromArgb(169, 177, 184)
        End Function

        Public Shared Function SANode_Silver_Root_ForeColor() As Color
            Return Color.FromArgb(0, 0, 0)
        End Function

#End Region

#Region "DataRow, Selected"

        Public Shared Function SANode_Silver_Selected_BackColor1() As Color
            Return Color.FromArgb(141, 153, 165)
        End Function

        ''' <summary>
        ''' The blank line before End Function has no effect on the value.
        ''' </summary>
        Public Shared Function SANode_Silver_Selected_BackColor2() As Color
            Return Color.FromArgb(206, 211, 216)

        End Function

        Public Shared Function SANode_Silver_Selected_BorderColor() As Color
            Return Color.FromArgb(169, 177, 184)
        End Function

        Public Shared Function SANode_Silver_Selected_ForeColor() As Color
            Return Color.FromArgb(0, 0, 0)
        End Function

#End Region

#Region "DataRow, not Selected"

        Public Shared Function SANode_Silver_Data_BackColor1() As Color
            Return Color.FromArgb(206, 211, 216)

        End Function

        Public Shared Function SANode_Silver_Data_BackColor2() As Color
            ' The silver data row ends on (197, 202, 209), close to its first colour (206, 211,
            ' 216).
            Return Color.FromArgb(197, 202, 209)

        End Function

        Public Shared Function SANode_Silver_Data_BorderColor() As Color
            Return Color.FromArgb(169, 177, 184)
        End Function

        Public Shared Function SANode_Silver_Data_ForeColor() As Color
            Return Color.FromArgb(0, 0, 0)
        End Function

#End Region

#Region "Summary-Row"

        Public Shared Function SANode_Silver_Summary_BackColor1() As Color
            Return Color.FromArgb(206, 211, 216)
        End Function

        ''' <summary>
        ''' Silver and black summary rows both end on (234, 234, 234).
        ''' </summary>
        Public Shared Function SANode_Silver_Summary_BackColor2() As Color
            Return Color.FromArgb(234, 234, 234)
        End Function

        Public Shared Function SANode_Silver_Summary_BorderColor() As Color
            Return Color.FromArgb(169, 177, 184)
        End Function

        Public Shared Function SANode_Silver_Summary_ForeColor() As Color
            Return Color.FromArgb(0, 0, 0)
        End Function

#End Region

#End Region

#Region "Objects Tree, Node Black"

#Region "Header, Rootnode"

        ''' <summary>
        ''' The black family uses neutral greys with black text, unlike Black_Control_ForeColor,
        ''' which is white. Here ForeColor is declared before BorderColor, which has no effect
        ''' because each function is independent.
        ''' </summary>
        Public Shared Function SANode_Black_Root_BackColor1() As Color
            Return Color.FromArgb(204, 204, 204)
        End Function

        Public Shared Function SANode_Black_Root_BackColor2() As Color
            Return Color.FromArgb(128, 128, 128)
        End Function

        Public Shared Function SANode_Black_Root_ForeColor() As Color
            Return Color.FromArgb(0, 0, 0)
        End Function

        Public Shared Function SANode_Black_Root_BorderColor() As Color
            Return Color.FromArgb(102, 102, 102)
        End Function

#End Region

#Region "DataRow, Selected"

        ''' <summary>
        ''' Selected again swaps the root pair, here (128, 128, 128) and (204, 204, 204).
        ''' </summary>
        Public Shared Function SANode_Black_Selected_BackColor1() As Color
            Return Color.FromArgb(128, 128, 128)
        End Function

        Public Shared Function SANode_Black_Selected_BackColor2() As Color
            Return Color.FromArgb(204, 204, 204)
        End Function

        Public Shared Function SANode_Black_Selected_BorderColor() As Color
            Return Color.FromArgb(102, 102, 102)
        End Function

        Public Shared Function SANode_Black_Selected_ForeColor() As Color
            Return Color.FromArgb(0, 0, 0)
        End Function

#End Region

#Region "DataRow, not Selected"

        Public Shared Function SANode_Black_Data_BackColor1() As Color
            Return Color.FromArgb(204, 204, 204)
        End Function

        Public Shared Function SANode_Black_Data_BackColor2() As Color
            Return Color.FromArgb(179, 179, 179)
        End Function

        ''' <summary>
        ''' Data and summary rows use the lighter border (153, 153, 153), while root and selected
        ''' use (102, 102, 102).
        ''' </summary>
        Public Shared Function SANode_Black_Data_BorderColor() As Color
            Return Color.FromArgb(153, 153, 153)
        End Function

        Public Shared Function SANode_Black_Data_ForeColor() As Color
            Return Color.FromArgb(0, 0, 0)
        End Function

#End Region

#Region "Summary-Row"

        Public Shared Function SANode_Black_Summary_BackColor1() As Color
            Return Color.FromArgb(204, 204, 204)
        End Function

        Public Shared Function SANode_Black_Summary_BackColor2() As Color
            Return Color.FromArgb(234, 234, 234)
        End Function

        Public Shared Function SANode_Black_Summary_BorderColor() As Color
            Return Color.FromArgb(153, 153, 153)
        End Function

        Public Shared Function SANode_Black_Summary_ForeColor() As Color
            Return Color.FromArgb(0, 0, 0)
        End Function

#End Region

#End Region

#Region "Drawing selected Node, Shadowcolor"

        ''' <summary>
        ''' Each family has two shadow colours, and ShadowColor1 is always the lighter one. Example:
        ''' blue steps from (176, 188, 202) to (126, 146, 169).
        ''' </summary>
        Public Shared Function SANode_Blue_ShadowColor1() As Color
            Return Color.FromArgb(176, 188, 202)
        End Function

        Public Shared Function SANode_Blue_ShadowColor2() As Color
            Return Color.FromArgb(126, 146, 169)
        End Function

        Public Shared Function SANode_Silver_ShadowColor1() As Color
            Return Color.FromArgb(198, 201, 205)
        End Function

        Public Shared Function SANode_Silver_ShadowColor2() As Color
            Return Color.FromArgb(152, 157, 165)
        End Function

        ''' <summary>
        ''' The black shadows (114 and 81 grey) are darker than every black node back colour, from
        ''' (204, 204, 204) down to (128, 128, 128).
        ''' </summary>
        Public Shared Function SANode_Black_ShadowColor1() As Color
            Return Color.FromArgb(114, 114, 114)
        End Function

        Public Shared Function SANode_Black_ShadowColor2() As Color
            Return Color.FromArgb(81, 81, 81)
        End Function

#End Region

    End Class

End Namespace
