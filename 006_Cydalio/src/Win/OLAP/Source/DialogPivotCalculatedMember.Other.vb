' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember

' Moved out of DialogPivotCalculatedMember.vb: the constructor from a calculated member, written for another designer of the dialog (BtnOk, TxtName1, TxtParent, TxtExpression, cwhPages, PanelCubeObjects, SetupCubeObjectsSources); the Gaps constructor takes its place over this designer's controls

    Public Sub New(ByVal MyCaller As Object, _
                  ByVal MyCalculatedMember As Cydalio.Connectors.Olap.CalculatedMember, _
                  ByVal MyImageList16 As ImageList, _
                  ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum, _
                  ByVal MyCallerToolTip As Cydalio.Common.ISuperToolTip)

        InitializeComponent()

        SetupCubeObjectsSources()

        ' If any resource lookup in this block throws, the exception is ignored, the assignments
        ' after it in the block are skipped, and construction carries on.
        Try
            BtnOk.Image = My.Resources.Ok16
            BtnCancel.Image = My.Resources.Cancel16
            BtnHelp.Image = My.Resources.Help16
            BtnSelectParent.ToolTipText = My.Resources.ResourceManager.GetString("...")
            LblName.Image = My.Resources.CalculatedMember16
            LblParent.Image = My.Resources.Member16
            BtnCheckSyntax.Image = My.Resources.CheckSyntax16
            BtnClear.Image = My.Resources.Clear16
            Me.Icon = My.Resources.CalculatedMemberIcon
            PageDimensions.Image = My.Resources.Dimension16
            PageMeasures.Image = My.Resources.Measure16
            PageSets.Image = My.Resources.NamedSet16
            PageFunctions.Image = My.Resources.Function16
        Catch ex As Exception
        End Try

        mvarCaller = MyCaller
        ' The member passed in becomes the one being edited, and its Hierarchy becomes this
        ' dialog's hierarchy.
        mvarCalculatedMember = MyCalculatedMember
        ' MyCalculatedMember must not be Nothing, and its Hierarchy must be a
        ' Cydalio.Connectors.Olap.Hierarchy, otherwise the cast throws.
        mvarHierarchy = CType(MyCalculatedMember.Hierarchy, Cydalio.Connectors.Olap.Hierarchy)

        ImageList16 = MyImageList16

        mvarDialogOk = False

        ' The name box starts with the member's Name; SelectAll further down selects it, so typing
        ' replaces it.
        TxtName1.Text = mvarCalculatedMember.Name

        Me.KeyPreview = True

        Me.UpdateColorSchema(myColorSchema)

        mvarISuperToolTip = MyCallerToolTip

        ' On the measures hierarchy the parent is fixed to the first level, shown as "Measures",
        ' and the parent button is hidden. The casts require Levels to be a List(Of Level) with at
        ' least one entry.
        If mvarHierarchy.IsMeasures Then
            BtnSelectParent.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            TxtParent.Text = "Measures"
            TxtParent.Tag = CType(mvarHierarchy.Levels, List(Of Level))(0)
            mvarParentMember = CType(mvarHierarchy.Levels, List(Of Level))(0)
        Else
            ' On other hierarchies the member's own parent is shown. Without one, the All member
            ' is shown, then the default member, and if neither exists the box keeps its designer
            ' text.
            If String.IsNullOrEmpty(MyCalculatedMember.ParentMember) Then
                If Not String.IsNullOrEmpty(mvarHierarchy.AllMember) Then
                    TxtParent.Text = mvarHierarchy.AllMember
                ElseIf Not String.IsNullOrEmpty(mvarHierarchy.DefaultMember) Then
                    TxtParent.Text = mvarHierarchy.DefaultMember
                End If
            Else
                TxtParent.Text = MyCalculatedMember.ParentMember
            End If
        End If

        TxtExpression.Text = MyCalculatedMember.Expression
        TxtName1.SelectAll()

        ' Lets items be dragged onto the MDX editor's text area; the two handlers process the
        ' drag-over and the drop.
        MdxEditor.ActiveTextAreaControl.TextArea.AllowDrop = True
        AddHandler MdxEditor.ActiveTextAreaControl.TextArea.DragOver, AddressOf OnMdxEditorDragOver
        AddHandler MdxEditor.ActiveTextAreaControl.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop

        ' Both tab controls open on their first page.
        cwhPages.SelectedIndex = 0
        cwhEditor.SelectedIndex = 0

        ' The cube objects panel is disabled when the caller is a CubeObjectsSource or a class
        ' derived directly from it; a class derived further down matches neither case.
        If mvarCaller IsNot Nothing Then
            Select Case True
                Case mvarCaller.GetType Is GetType(CubeObjectsSource)
                    PanelCubeObjects.Enabled = False
                Case mvarCaller.GetType.BaseType Is GetType(CubeObjectsSource)
                    PanelCubeObjects.Enabled = False
            End Select
        End If
    End Sub
End Class
End Namespace
