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
        Me.mvarDisplayMode = DimensionDisplayMode.Default
        Me.mvarDisplayDepth = DimensionDisplayDepth.Default
        Me.mvarUsage = DimensionUsage.Default
        Me.mvarCube = Nothing
        Me.BorderStyle = BorderStyle.None
        Me.ItemHeight = 18
        Me.ShowLines = False
        Me.HideSelection = False
        ' Colours are applied at construction from the current ColorSchema value.
        Me.AdjustColorSchema()
    End Sub
#End Region

    ''' <summary>
    ''' Shows the set-function dialog for the item behind the clicked menu entry. It raises
    ''' AddToRows, AddToColumns or AddToEditor with the built member, depending on which parent menu
    ''' owns the entry.
    ''' </summary>
    Protected Overridable Sub OnMenuCreateInnerSetFunction(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyMember As CVMember
        Dim MyParserFunction As ParserFunction
        Dim MyCaption As String
        Dim MySenderMenu As ToolStripMenuItem
        Dim TMyHierarchy As Hierarchy
        Dim TMyLevel As Level
        Dim TMyMember As Member

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' This is an exact type test, so senders of a type derived from ToolStripMenuItem are
        ' ignored.
        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then
            Exit Sub
        End If

        MySenderMenu = CType(MySender, ToolStripMenuItem)

        If MySenderMenu Is Nothing Then
            Exit Sub
        End If

        MyCaption = "Top Count"
        If String.IsNullOrEmpty(MySenderMenu.Text) Then
            MyCaption = "Top Count"
        End If

        ' The Tag's type decides which kind of member is built, so an entry without a Tag does
        ' nothing and shows no dialog.
        If MySenderMenu.Tag Is Nothing Then
            Exit Sub
        End If

        MyParserFunction = Nothing
        MyMember = Nothing

        ' ParserFunction is read inside the Using block, before the form is disposed. On cancel it
        ' stays Nothing, so no member is built and no event is raised.
        Using F As New FormFunctions(Me.Cube, Me.ColorSchema, Nothing, MyCaption, "", "")
            ' The dialog uses this control's display mode.
            F.DisplayMode = Me.DisplayMode
            F.ShowDialog(Me)
            If F.WasSuccess Then
                MyParserFunction = F.ParserFunction
            End If

            If Not MyParserFunction Is Nothing Then
                ' The type is tested on this entry's Tag, but the object is cast from the parent
                ' entry's Tag. The parent must therefore hold an object of the same type. These
                ' are exact type tests, so a derived type builds no member.
                If MySenderMenu.Tag.GetType() Is GetType(Hierarchy) Then
                    TMyHierarchy = CType(MySenderMenu.OwnerItem.Tag, Hierarchy)
                    MyMember = New CVMember(TMyHierarchy)
                    MyMember.Name = MyParserFunction.BuildExpression()
                    MyMember.MemberOption = MemberOption.Measure
                End If

                If MySenderMenu.Tag.GetType() Is GetType(Level) Then
                    TMyLevel = CType(MySenderMenu.OwnerItem.Tag, Level)
                    MyMember = New CVMember(TMyLevel)
                    MyMember.Name = MyParserFunction.BuildExpression()
                    MyMember.MemberOption = MemberOption.Measure
                End If

                ' Unlike the hierarchy and level cases, a member keeps its own caption. All three
                ' cases mark the result as a measure whose name is the built expression.
                If MySenderMenu.Tag.GetType() Is GetType(Member) Then
                    TMyMember = CType(MySenderMenu.OwnerItem.Tag, Member)
                    MyMember = New CVMember(TMyMember, MemberOption.None)
                    MyMember.Caption = TMyMember.Caption
                    MyMember.Name = MyParserFunction.BuildExpression()
                    MyMember.MemberOption = MemberOption.Measure
                End If
            End If
        End Using

        ' Nothing is raised unless a member was built and its parent menu is one of the three add
        ' menus.
        If Not MyMember Is Nothing AndAlso Not MySenderMenu.OwnerItem Is Nothing Then
            ' Owners are compared by reference, and the first matching case wins.
            Select Case True
                Case MySenderMenu.OwnerItem Is Me.MenuAddToRows
                    Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToRows, CType(MyMember, Object))
                Case MySenderMenu.OwnerItem Is Me.MenuAddToColumns
                    Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToColumns, CType(MyMember, Object))
                Case MySenderMenu.OwnerItem Is Me.MenuAddToEditor
                    Me.OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.AddToEditor, CType(MyMember, Object))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' A scheme with no case leaves the current colours unchanged. Custom gets the same colours as
    ''' Gray.
    ''' </summary>
    Public Sub AdjustColorSchema()
        Dim ColorSchema As Integer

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
            Me.mvarUsage = Value
        End Set
    End Property

    Public Overridable Property DimensionArea() As DimensionAreaEnum
        Get
            Return Me.mvarDimensionArea
        End Get
        Set(ByVal Value As DimensionAreaEnum)
            Me.mvarDimensionArea = Value
        End Set
    End Property

    Public Overridable Property IncludeHierarchyCalculatedMembers() As Boolean
        Get
            Return Me.mvarIncludeHierarchyCalculatedMembers
        End Get
        Set(ByVal Value As Boolean)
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
