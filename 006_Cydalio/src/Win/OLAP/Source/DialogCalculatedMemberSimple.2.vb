' Defines the constructor and read-only results of a dialog that builds a simple calculated
' measure over an OLAP hierarchy. The constructor stores the hierarchy and image list, sets
' defaults, and applies a ribbon color schema. The ColorSchema property translates between the
' shared color enum and the ribbon's VisualStyle through integer positions 0 to 5. The remaining
' properties return their stored values, and some substitute an empty string or a new object when
' the field is Nothing.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
Partial Public Class DialogCalculatedMemberSimple
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

#Region " Properties "
#End Region ' Properties
#Region " Public Properties "

#End Region ' Public Properties
#Region " Constructors "
    ''' <summary>
    ''' The color schema is assigned last, after InitializeComponent has created the controls and
    ''' the hierarchy and image list are stored.
    ''' </summary>
    Public Sub New(ByVal MyHierarchy As Hierarchy, ByVal MyImageList As ImageList, ByVal myColorSchema As Constants.ColorSchemaEnum)
        MyBase.New()

        ' Acest apel este cerut de catre Windows Form Designer.
        InitializeComponent()

        ' Adaugati orice cod de initializare dupa apelul InitializeComponent
        Me.mvarHierarchy = MyHierarchy
        Me.ImageList16 = MyImageList

        ' New dialogs start with the Sum connector, and the first option shows image 0.
        Me.mvarConnector = ConnectorEnum.Sum
        Me.InputOption11.ImageIndex = 0

        ' With KeyPreview on, the form receives key events before the focused control does.
        Me.KeyPreview = True

        Me.ColorSchema = myColorSchema

    End Sub
#End Region ' Constructors
#Region " IColorSchema Implementation "
    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Dim col As Constants.ColorSchemaEnum
            ' Positions 0 to 5 map back to their enum values, and any other position reads as
            ' Black2007; for example, position 9 returns Black2007.
            Select Case CInt(Me.VisualStyle)
                Case 0 : col = Cydalio.Common.Constants.ColorSchemaEnum.Blue2007
                Case 1 : col = Cydalio.Common.Constants.ColorSchemaEnum.Black2007
                Case 2 : col = Cydalio.Common.Constants.ColorSchemaEnum.Aqua2007
                Case 3 : col = Cydalio.Common.Constants.ColorSchemaEnum.Silver2007
                Case 4 : col = Cydalio.Common.Constants.ColorSchemaEnum.Vista
                Case 5 : col = Cydalio.Common.Constants.ColorSchemaEnum.VistaGlass
                Case Else : col = Cydalio.Common.Constants.ColorSchemaEnum.Black2007
            End Select
            Return col
        End Get
        Set(ByVal MyValue As Constants.ColorSchemaEnum)
            ' An enum value that is not listed leaves VisualStyle unchanged.
            Select Case MyValue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Blue2007 : Me.VisualStyle = CType(0, C1.Win.C1Ribbon.VisualStyle)
                Case Cydalio.Common.Constants.ColorSchemaEnum.Black2007 : Me.VisualStyle = CType(1, C1.Win.C1Ribbon.VisualStyle)
                Case Cydalio.Common.Constants.ColorSchemaEnum.Aqua2007 : Me.VisualStyle = CType(2, C1.Win.C1Ribbon.VisualStyle)
                Case Cydalio.Common.Constants.ColorSchemaEnum.Silver2007 : Me.VisualStyle = CType(3, C1.Win.C1Ribbon.VisualStyle)
                Case Cydalio.Common.Constants.ColorSchemaEnum.Vista : Me.VisualStyle = CType(4, C1.Win.C1Ribbon.VisualStyle)
                Case Cydalio.Common.Constants.ColorSchemaEnum.VistaGlass : Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
            End Select
        End Set
    End Property
#End Region ' IColorSchema Implementation

#Region " Public Properties "
    Public ReadOnly Property M1() As ParserObjects
        Get
            ' The object is created on the first read, and every later read returns that same
            ' instance.
            If mvarM1 Is Nothing Then
                mvarM1 = New ParserObjects
            End If
            Return mvarM1
        End Get
    End Property
    Public ReadOnly Property M2() As ParserObjects
        Get
            If mvarM2 Is Nothing Then
                mvarM2 = New ParserObjects
            End If
            Return mvarM2
        End Get
    End Property
    Public ReadOnly Property MdxCommand() As String
        Get
            ' A Nothing field is replaced with an empty string. Trim applies only to the returned
            ' copy, so the stored text keeps its spaces.
            If IsNothing(mvarMdxCommand) Then
                mvarMdxCommand = String.Empty
            End If
            Return Trim(mvarMdxCommand)
        End Get
    End Property
    Public ReadOnly Property Mdx1() As String
        Get
            If IsNothing(mvarMdx1) Then
                mvarMdx1 = String.Empty
            End If
            Return mvarMdx1
        End Get
    End Property
    Public ReadOnly Property Mdx2() As String
        Get
            If IsNothing(mvarMdx2) Then
                mvarMdx2 = String.Empty
            End If
            Return mvarMdx2
        End Get
    End Property
    Public ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property
    Public ReadOnly Property UniqueName() As String
        Get
            ' The unique name is built from the measure name; for example, Profit gives
            ' "[Measures].[Profit]".
            Return "[Measures].[" & Me.MeasureName & "]"
        End Get
    End Property

    Public ReadOnly Property MeasureName() As String
        Get
            ' A NullReferenceException is thrown here if CalculatedMember is Nothing.
            Return CalculatedMember.Name
        End Get
    End Property

    Public ReadOnly Property CalculatedMember() As CalculatedMember
        Get
            Return mvarCalculatedMember
        End Get
    End Property
#End Region ' Public Properties

End Class
End Namespace
