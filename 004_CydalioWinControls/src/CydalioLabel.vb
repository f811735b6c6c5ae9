' Provides a Windows Forms label whose foreground and background colors follow a color schema. The
' constructor sets a default text and the Blue2010 schema, then applies the matching colors.
' Setting ColorSchema stores the new value and reapplies colors through AdjustColorSchema, which
' reads only the stored field.
Option Strict On
Option Explicit On

Imports Cydalio.Common.Constants
Public Class CydalioLabel
    Inherits System.Windows.Forms.Label
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Backing field for ColorSchema; AdjustColorSchema reads it, so it must hold the wanted schema
    ''' before that call.
    ''' </summary>
    Private mvarColorSchema As ColorSchemaEnum

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        Me.Text = "PowerPanels"
        Me.mvarColorSchema = ColorSchemaEnum.Blue2010

        '--Adjust color to match color schema.
        Me.AdjustColorSchema()

    End Sub

#End Region 'Constructor

#Region "Color Schema Property Implementation"

    Public ReadOnly Property BackColor1() As System.Drawing.Color
        Get

        End Get
    End Property

    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            ColorSchema = Me.mvarColorSchema
        End Get
        Set(ByVal Value As Cydalio.Common.Constants.ColorSchemaEnum)
            Dim needChangeColorSchema As Boolean = (Me.mvarColorSchema <> Value)

            ' Assigning the schema already in use returns early, so no colors are reassigned.
            If Not (needChangeColorSchema) Then Exit Property

            ' Stored before the adjustment because AdjustColorSchema reads this field, not the
            ' Value argument.
            Me.mvarColorSchema = Value
            Me.AdjustColorSchema()

        End Set
    End Property
#End Region 'Color Schema Property Implementation

#Region "AdjustColorSchema"

    Public Sub AdjustColorSchema()

        'Adjusts BackColor and ForeColor of this control according to current color schema

        Select Case Me.mvarColorSchema
            ' Each case sets both colors, so a schema matching no case leaves the previous colors
            ' in place.
            Case ColorSchemaEnum.Silver2007
                Me.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                Me.BackColor = SkinColorConstants.BackColor_Silver2007
            Case ColorSchemaEnum.Blue2007
                Me.BackColor = SkinColorConstants.BackColor_Blue2007
                Me.ForeColor = SkinColorConstants.Blue_Control_ForeColor
            Case ColorSchemaEnum.Blue2010
                Me.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                Me.BackColor = SkinColorConstants.BackColor_Blue2010
            Case ColorSchemaEnum.Silver2010
                Me.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                Me.BackColor = SkinColorConstants.BackColor_Silver2010
            Case ColorSchemaEnum.Black2007
                ' Both Black schemas share this fixed mid-gray background (128, 128, 128) instead
                ' of a skin constant.
                Me.BackColor = Color.FromArgb(128, 128, 128)
                Me.ForeColor = SkinColorConstants.Black_Control_ForeColor
            Case ColorSchemaEnum.Black2010
                Me.BackColor = Color.FromArgb(128, 128, 128)
                Me.ForeColor = SkinColorConstants.Black_Control_ForeColor
        End Select
    End Sub
#End Region
End Class
