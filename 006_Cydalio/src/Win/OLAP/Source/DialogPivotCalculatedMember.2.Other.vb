' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports System.ComponentModel
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Input
Imports Cydalio.Connectors.Sql
Imports Cydalio.Win.Controls.Export
Imports Cydalio.Chart
Imports Cydalio.Solutions
Imports Cydalio.Common.Errors

Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember

' Moved out of DialogPivotCalculatedMember.2.vb: the constructor from a hierarchy, written for another designer (RibbonButtonOk, cbo_Hierarchy1, PanelUsageMonitor1, MdxEditor1, DockingTabSource, PanelScope, Cube.GetMember), and the cube object panes DimensionSource/MeasureSource that nothing reads (CubeObjectsSource.Display/Area/Initialize); the Gaps constructor takes its place

        Sub New(ByVal MyCaller As Object, ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, ByVal MyImageList16 As ImageList, ByVal myColorSchema As ColorSchemaEnum, ByVal MyCallerToolTip As Cydalio.Common.ISuperToolTip)

            ' This call is required by the designer.
            Me.InitializeComponent()
            'Add any initialization after the InitializeComponent() call.
            Me.InitialiseControls()
            ' Images and captions are set inside a Try with an empty Catch. If one assignment
            ' throws, the rest of the block is skipped and the constructor still goes on; for
            ' example, a failure on the Dimension16 image leaves the later tab images and labels
            ' unset.
            Try
                Me.RibbonButtonOk.SmallImage = My.Resources.Ok16
                Me.RibbonButtonCancel.SmallImage = My.Resources.Cancel16
                Me.RibbonButtonCheckSyntax.SmallImage = My.Resources.CheckSyntax16
                Me.PanelUsageMonitor1.Text = My.Resources.Working & "..."
                Me.TabPageDimensions.Image = My.Resources.Dimension16
                Me.TabPageMeasures.Image = My.Resources.Measure16
                Me.TabPageFunctions.Image = My.Resources.Function16
                Me.TabPageEditor.Image = My.Resources.Editor16
                Me.Icon = My.Resources.CalculatedMember
                Me.LabelMemberName.Text = My.Resources.MemberName
                Me.LabelParentHierarchy.Text = My.Resources.ParentHierarchy
                Me.LabelFormula.Text = My.Resources.Formula
                Me.LabelFormatString.Text = My.Resources.FormatString

            Catch ex As Exception
            End Try

            ' The getters of DimensionSource and MeasureSource read mvarHierarchy.Cube,
            ' ImageList16, ISuperToolTip and ColorSchema, so these must be set before either
            ' property is read.
            mvarCaller = MyCaller
            mvarHierarchy = MyHierarchy
            ImageList16 = MyImageList16
            mvarDialogOk = False
            ' With KeyPreview set, the form receives key events before the focused control does.
            Me.KeyPreview = True
            Me.ColorSchema = myColorSchema
            mvarISuperToolTip = MyCallerToolTip

            Dim mySelectedMember As Member
            Dim myFirstMember As Member

            ' For the measures hierarchy the picker gets the fixed entry "Measures", and its first
            ' level becomes both the selected item and the parent. Levels(0) throws if the
            ' hierarchy has no level. Otherwise the caption is added, falling back to the name; if
            ' both are empty, nothing is added.
            If MyHierarchy.IsMeasures Then
                Me.PanelUsageMonitor1.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                Me.cbo_Hierarchy1.AddItem("Measures")
                Me.cbo_Hierarchy1.SelectedItem = MyHierarchy.Levels(0)
                mvarParentMember = MyHierarchy.Levels(0)
            ElseIf Not String.IsNullOrEmpty(MyHierarchy.Caption) Then
                Me.cbo_Hierarchy1.AddItem(MyHierarchy.Caption)
            ElseIf Not String.IsNullOrEmpty(MyHierarchy.Name) Then
                Me.cbo_Hierarchy1.AddItem(MyHierarchy.Name)
            End If

            If Not MyHierarchy.IsMeasures Then
                ' For other hierarchies, any text the picker shows is resolved through the cube as
                ' a member. When a member is found, its caption is added, it is selected, and it
                ' becomes the parent.
                If Not String.IsNullOrEmpty(Me.cbo_Hierarchy1.Text) Then
                    mySelectedMember = mvarHierarchy.Cube.GetMember(Me.cbo_Hierarchy1.Text)
                    mySelectedMember = mvarHierarchy.Cube.GetMember(Me.cbo_Hierarchy1.Text)
                    If Not mySelectedMember Is Nothing Then
                        mvarParentMember = mySelectedMember
                        Me.cbo_Hierarchy1.AddItem(mySelectedMember.Caption)
                        Me.cbo_Hierarchy1.SelectedItem = mySelectedMember
                    End If
                ElseIf MyHierarchy.MemberCount > 0 Then
                    ' With no text, the first member is looked up by a built expression. A unique
                    ' name of "[Product].[Category]" gives "[Product].[Category].Members.Item(0)".
                    ' MemberCount must be above zero to get here.
                    myFirstMember = mvarHierarchy.Cube.GetMember(MyHierarchy.UniqueName & ".Members.Item(0)")
                    If Not myFirstMember Is Nothing Then
                        mvarParentMember = myFirstMember
                        Me.cbo_Hierarchy1.AddItem(myFirstMember.Caption)
                        Me.cbo_Hierarchy1.SelectedItem = myFirstMember
                    End If
                End If
            End If

            Me.TextFilterName.Select()
            ' The editor's text area accepts drops. OnMdxEditorDragOver decides the effect and
            ' OnMdxEditorDragDrop inserts the text.
            Me.MdxEditor1.ActiveTextAreaControl.TextArea.AllowDrop = True
            AddHandler Me.MdxEditor1.ActiveTextAreaControl.TextArea.DragOver, AddressOf OnMdxEditorDragOver
            AddHandler Me.MdxEditor1.ActiveTextAreaControl.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop
            Me.DockingTabSource.SelectedIndex = 0
            Me.DockingTabEditor.SelectedIndex = 0

            ' The scope panel is disabled when the caller is a CubeObjectsSource or a class
            ' deriving directly from it. BaseType looks only one level up, so a class two levels
            ' down matches neither case.
            If Not mvarCaller Is Nothing Then
                Select Case True
                    Case mvarCaller.GetType Is GetType(CubeObjectsSource)
                        Me.PanelScope.Enabled = False
                    Case mvarCaller.GetType.BaseType Is GetType(CubeObjectsSource)
                        Me.PanelScope.Enabled = False
                End Select
            End If

        End Sub


        ''' <summary>
        ''' The pane is built on first read and the same instance is returned afterwards. Initialize
        ''' is called last, once Cube and the display settings are set.
        ''' </summary>
        Public ReadOnly Property DimensionSource() As CubeObjectsSource
            Get
                If Me.DimensionSource1 Is Nothing Then
                    Me.DimensionSource1 = New CubeObjectsSource
                    Me.DimensionSource1.Dock = System.Windows.Forms.DockStyle.Fill
                    Me.DimensionSource1.Display = DimensionDisplayMode.Dimensions
                    Me.DimensionSource1.ImageList = ImageList16
                    Me.DimensionSource1.Area = DimensionAreaEnum.OlapEditor
                    Me.DimensionSource1.SuperToolTip = Me.ISuperToolTip
                    Me.DimensionSource1.ColorSchema = Me.ColorSchema
                    Me.DimensionSource1.Cube = Me.mvarHierarchy.Cube
                    Me.DimensionSource1.Initialize()
                End If

                Return CType(Me.DimensionSource1, CubeObjectsSource)
            End Get
        End Property
        ''' <summary>
        ''' Built the same way as DimensionSource; the only difference is that Display is Measures
        ''' instead of Dimensions.
        ''' </summary>
        Public ReadOnly Property MeasureSource() As CubeObjectsSource
            Get

                If Me.MeasureSource1 Is Nothing Then
                    Me.MeasureSource1 = New CubeObjectsSource
                    Me.MeasureSource1.Dock = System.Windows.Forms.DockStyle.Fill
                    Me.MeasureSource1.Display = DimensionDisplayMode.Measures
                    Me.MeasureSource1.ImageList = ImageList16
                    Me.MeasureSource1.Area = DimensionAreaEnum.OlapEditor
                    Me.MeasureSource1.SuperToolTip = Me.ISuperToolTip
                    Me.MeasureSource1.ColorSchema = Me.ColorSchema
                    Me.MeasureSource1.Cube = Me.mvarHierarchy.Cube
                    Me.MeasureSource1.Initialize()
                End If
                Return CType(Me.MeasureSource1, CubeObjectsSource)

            End Get

        End Property
        ''' <summary>
        ''' These fields hold the panes built by the two properties and stay Nothing until each
        ''' property is first read.
        ''' </summary>
        Friend WithEvents DimensionSource1 As CubeObjectsSource
        Friend WithEvents MeasureSource1 As CubeObjectsSource
End Class
End Namespace
