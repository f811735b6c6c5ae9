' Sets up a dialog for defining an OLAP function against a cube, and keeps its colour style in
' step with a shared colour schema setting. Each of the two constructors runs the same order of
' steps. It builds the controls, loads the measure names, fills the member text boxes'
' autocomplete lists, widens the numeric value ranges, and then fills the controls either from a
' function string and name or from a parsed function. mvarFirstPass is True only while this setup
' runs, so other members can tell setup apart from user edits.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.Constants

Namespace Win.OLAP.Source
Partial Public Class FormFunctions
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

#Region "declarations"

#End Region

#Region "new"

    Public Sub New(ByVal MyCube As Cydalio.Connectors.Olap.Cube _
                   , ByVal myColorSchema As ColorSchemaEnum _
                   , Optional ByVal MyPivotMeasures As Cydalio.Olap.Data.PivotMeasures = Nothing _
                   , Optional ByVal MyFunction As String = "" _
                   , Optional ByVal MyFunctionName As String = "" _
                   , Optional ByVal MyHierarchy As String = "")

        InitializeComponent()
        AddHandler Me.KeyDown, AddressOf Me.OnFormKeyDown
        ' Measure names are loaded before either InitialiseControls call, so those calls can use
        ' them.
        GetMeasureNames()
        ' The hierarchy is stored before the first InitialiseControls call, so that call can
        ' already see it; an empty or Nothing argument leaves mvarHierarchy as it was.
        If Not String.IsNullOrEmpty(MyHierarchy) Then mvarHierarchy = MyHierarchy
        Me.InitialiseControls()

        ' Any exception from the autocomplete lookups is swallowed, so the form still opens, and a
        ' text box whose source was not yet assigned keeps its previous list.
        Try
            Me.txtMember.AutoCompleteCustomSource = GetUserSettingMatchedStringCollection()
            Me.txtMember2.AutoCompleteCustomSource = GetUserSettingMatchedStringCollection2()
            Me.txtMember3.AutoCompleteCustomSource = GetUserSettingMatchedStringCollection3()

        Catch ex As Exception
        End Try

        ' Only this constructor stores pivot measures; the parser-based constructor leaves
        ' mvarPivotMeasures unset.
        mvarPivotMeasures = MyPivotMeasures
        mvarFirstPass = True
        mvarCube = MyCube

        ' Widening to the full Decimal range keeps the numeric controls from clamping a value that
        ' InitialiseControls writes.
        Me.txtValue.Minimum = Decimal.MinValue
        Me.txtValue2.Minimum = Decimal.MinValue
        Me.txtValue.Maximum = Decimal.MaxValue
        Me.txtValue2.Maximum = Decimal.MaxValue

        ' All spaces are removed from the function name, so "Year To Date" is passed as
        ' "YearToDate".
        Me.InitialiseControls(MyFunction, Replace(MyFunctionName, " ", ""))
        Me.txtName.Focus()
        Me.KeyPreview = True
        Me.ColorSchema = myColorSchema

        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Uses the same setup as the other constructor, but the controls are filled from a parsed
    ''' function object rather than from strings.
    ''' </summary>
    Public Sub New(ByVal MyCube As Cydalio.Connectors.Olap.Cube, ByVal MyParserFunction As Cydalio.OlapParser.ParserFunction _
                   , ByVal myColorSchema As ColorSchemaEnum)

        InitializeComponent()
        AddHandler Me.KeyDown, AddressOf Me.OnFormKeyDown
        GetMeasureNames()
        Me.InitialiseControls()

        Try
            Me.txtMember.AutoCompleteCustomSource = GetUserSettingMatchedStringCollection()
            Me.txtMember2.AutoCompleteCustomSource = GetUserSettingMatchedStringCollection2()
            Me.txtMember3.AutoCompleteCustomSource = GetUserSettingMatchedStringCollection3()

        Catch ex As Exception
        End Try

        mvarFirstPass = True
        mvarCube = MyCube

        Me.txtValue.Minimum = Decimal.MinValue
        Me.txtValue2.Minimum = Decimal.MinValue
        Me.txtValue.Maximum = Decimal.MaxValue
        Me.txtValue2.Maximum = Decimal.MaxValue

        InitialiseControls(MyParserFunction)
        Me.txtName.Focus()
        Me.KeyPreview = True
        Me.ColorSchema = myColorSchema

        mvarFirstPass = False

    End Sub

#End Region

#Region "proerties"
    ''' <summary>
    ''' Any visual style not listed, including Custom, reads back as Blue.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black : Return ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue : Return ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver : Return ColorSchemaEnum.Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black : Return ColorSchemaEnum.Black2010
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue : Return ColorSchemaEnum.Blue2010
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver : Return ColorSchemaEnum.Silver2010
                Case Else : Return ColorSchemaEnum.Blue
            End Select
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            ' Green sets Office2010Blue, so reading the property back afterwards returns Blue2010.
            ' Values not listed, such as Blue2010 and Silver2010, leave VisualStyle unchanged.
            Select Case MyValue
                Case ColorSchemaEnum.Blue : Me.VisualStyle = VisualStyle.Office2007Blue
                Case ColorSchemaEnum.Black : Me.VisualStyle = VisualStyle.Office2007Black
                Case ColorSchemaEnum.Silver : Me.VisualStyle = VisualStyle.Office2007Silver
                Case ColorSchemaEnum.None : Me.VisualStyle = VisualStyle.Custom
                Case ColorSchemaEnum.Green : Me.VisualStyle = VisualStyle.Office2010Blue
                Case ColorSchemaEnum.Black2010 : Me.VisualStyle = VisualStyle.Office2010Black
            End Select
        End Set
    End Property

#End Region

#Region "member"


#End Region

    ''' <summary>
    ''' Declared WithEvents, so its events can be handled through Handles clauses once a grid is
    ''' assigned.
    ''' </summary>
    Private WithEvents mvarGridMembers As C1.Win.C1FlexGrid.C1FlexGrid

End Class
End Namespace
