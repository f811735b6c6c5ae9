' A tree view for the objects of an OLAP cube that keeps its display settings in fields and
' colours itself by scheme. The constructor sets fixed visual defaults, then applies colours from
' the current ColorSchema value. Both AdjustColorSchema overloads map a scheme to one background
' and foreground pair and leave the colours alone when no case matches. Only assigning Cube calls
' RefreshCube; every other property just stores its value.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Constants.CubeObjectsSourceEnum
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Source

Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits System.Windows.Forms.TreeView

#Region "Constructor and declarations"

    Protected Friend Sub New()
        ' This call is required by the Windows Form Designer.
        MyBase.New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Font = New Font("Trebuchet MS", 8, FontStyle.Regular, GraphicsUnit.Point)
        ' Mode, depth and usage start at their Default members. The cube field is set directly
        ' rather than through the Cube property, so RefreshCube is not called during construction.
        Me.mvarDisplayMode = DimensionDisplayMode.Default
        Me.mvarDisplayDepth = DimensionDisplayDepth.Default
        Me.mvarUsage = DimensionUsage.Default
        Me.mvarCube = Nothing
        Me.BorderStyle = BorderStyle.None
        ' With the 8-point font, an 18-pixel row leaves some space between nodes.
        Me.ItemHeight = 18
        Me.ShowLines = False
        ' Keeping HideSelection off leaves the selected node highlighted after focus moves to
        ' another control.
        Me.HideSelection = False
        ' Colours are applied at construction from the current ColorSchema value.
        Me.AdjustColorSchema()
    End Sub
#End Region

    ''' <summary>
    ''' A scheme with no case leaves the current colours unchanged. Custom gets the same colours as
    ''' Gray.
    ''' </summary>
    Public Sub AdjustColorSchema()
        Dim ColorSchema As Integer

        ' The ColorSchema property is read once and turned into an Integer, which each Case then
        ' compares with an enum member. For example, Blue gives a LightSteelBlue background with
        ' black text.
        ColorSchema = CType(Me.ColorSchema, Integer)
        With Me
            Select Case ColorSchema
                Case Common.Constants.ColorSchemaEnum.Blue
                    .BackColor = Color.LightSteelBlue
                    .ForeColor = Color.Black
                Case Common.Constants.ColorSchemaEnum.Brown
                    .ForeColor = Color.DarkSlateGray
                    .BackColor = Color.Beige
                Case Common.Constants.ColorSchemaEnum.Gray
                    ' Equal red, green and blue values of 128 give an opaque mid grey, because
                    ' FromArgb with three arguments sets alpha to 255.
                    .BackColor = Color.FromArgb(128, 128, 128)
                    .ForeColor = Color.White
                Case Common.Constants.ColorSchemaEnum.Green
                    .ForeColor = Color.Black
                    .BackColor = Color.Honeydew
                Case Common.Constants.ColorSchemaEnum.Pink
                    .ForeColor = Color.DarkSlateGray
                    .BackColor = Color.MistyRose
                Case Common.Constants.ColorSchemaEnum.Custom
                    .BackColor = Color.FromArgb(128, 128, 128)
                    .ForeColor = Color.White
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Applies the same mapping to the given scheme. This method does not store the scheme; it only
    ''' sets the colours.
    ''' </summary>
    Public Sub AdjustColorSchema(ByVal MyColorSchemaEnum As Common.Constants.ColorSchemaEnum)
        Dim ColorSchema As Integer

        ' The Select block here repeats the one in the parameterless overload. A change to either
        ' mapping must be made in both, or the two overloads will colour the same scheme
        ' differently.
        ColorSchema = CType(MyColorSchemaEnum, Integer)
        With Me
            Select Case ColorSchema
                Case Common.Constants.ColorSchemaEnum.Blue
                    .BackColor = Color.LightSteelBlue
                    .ForeColor = Color.Black
                Case Common.Constants.ColorSchemaEnum.Brown
                    .ForeColor = Color.DarkSlateGray
                    .BackColor = Color.Beige
                Case Common.Constants.ColorSchemaEnum.Gray
                    .BackColor = Color.FromArgb(128, 128, 128)
                    .ForeColor = Color.White
                Case Common.Constants.ColorSchemaEnum.Green
                    .ForeColor = Color.Black
                    .BackColor = Color.Honeydew
                Case Common.Constants.ColorSchemaEnum.Pink
                    .ForeColor = Color.DarkSlateGray
                    .BackColor = Color.MistyRose
                Case Common.Constants.ColorSchemaEnum.Custom
                    .BackColor = Color.FromArgb(128, 128, 128)
                    .ForeColor = Color.White
            End Select
        End With
    End Sub

#Region "Properties"
    Public Overridable Property Cube() As Cube
        Get
            Return Me.mvarCube
        End Get
        Set(ByVal Value As Cube)
            ' The tree is refreshed on every set, even when the same cube or Nothing is assigned.
            Me.mvarCube = Value
            ' The field is assigned before RefreshCube runs, so the refresh works on the new cube.
            Me.RefreshCube()
        End Set
    End Property

    Public Overridable Property DisplayDepth() As DimensionDisplayDepth
        Get
            Return Me.mvarDisplayDepth
        End Get
        Set(ByVal Value As DimensionDisplayDepth)
            ' Only the stored value changes here; the tree is not rebuilt.
            If Not Me.mvarDisplayDepth = Value Then
                Me.mvarDisplayDepth = Value
            End If
        End Set
    End Property

    Public Overridable Property DisplayMode() As DimensionDisplayMode
        Get
            Return Me.mvarDisplayMode
        End Get
        Set(ByVal Value As DimensionDisplayMode)
            ' Assigning the current mode does nothing. To show a new mode in the tree, reassign
            ' Cube, which calls RefreshCube.
            If Not Me.mvarDisplayMode = Value Then
                Me.mvarDisplayMode = Value
            End If
        End Set
    End Property

    Public Overridable Property Usage() As DimensionUsage
        Get
            Return Me.mvarUsage
        End Get
        Set(ByVal Value As DimensionUsage)
            ' Usage is stored without an equality check and without a refresh.
            Me.mvarUsage = Value
        End Set
    End Property

    Public Overridable Property DimensionArea() As DimensionAreaEnum
        Get
            Return Me.mvarDimensionArea
        End Get
        Set(ByVal Value As DimensionAreaEnum)
            ' The constructor never sets this field, so it keeps the enum field's default until a
            ' value is assigned.
            Me.mvarDimensionArea = Value
        End Set
    End Property

    Public Overridable Property IncludeHierarchyCalculatedMembers() As Boolean
        Get
            Return Me.mvarIncludeHierarchyCalculatedMembers
        End Get
        Set(ByVal Value As Boolean)
            ' The three Include flags are plain Boolean fields that the constructor does not set.
            ' They start False and change nothing in the tree on their own.
            Me.mvarIncludeHierarchyCalculatedMembers = Value
        End Set
    End Property

    Public Overridable Property IncludeHierarchyCalculatedSets() As Boolean
        Get
            Return Me.mvarIncludeHierarchyCalculatedSets
        End Get
        Set(ByVal Value As Boolean)
            Me.mvarIncludeHierarchyCalculatedSets = Value
        End Set
    End Property

    Public Overridable Property IncludeHierarchyMemberCache() As Boolean
        Get
            Return Me.mvarIncludeHierarchyMemberCache
        End Get
        Set(ByVal Value As Boolean)
            Me.mvarIncludeHierarchyMemberCache = Value
        End Set
    End Property
#End Region

End Class
End Namespace
