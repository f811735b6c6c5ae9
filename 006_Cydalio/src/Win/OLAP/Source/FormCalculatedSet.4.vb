' Form code for editing a calculated set, covering drag-and-drop onto the MDX editor, inserting
' text at the cursor, reacting to events from the cube objects source, and setting up the form's
' panels. The drag-over handler records the dragged format name in mvarDragItem.
' InitialiseControls stores the calculated set in mvarCalculatedSet and finishes by calling
' RefreshControls.
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class FormCalculatedSet

    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements Common.IColorSchema
    Implements Common.ISuperToolTip

    ''' <summary>
    ''' Clears mvarDragItem and the effect on every drag-over, then allows Copy only when the data
    ''' has exactly one format whose name equals the full type name of one of the ten listed OLAP
    ''' types. A drag carrying two formats, such as plain and Unicode text, is always refused.
    ''' </summary>
    Private Sub OnMdxEditorDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim aData As String() = e.Data.GetFormats()
        mvarDragItem = String.Empty
        e.Effect = DragDropEffects.None
        If aData IsNot Nothing AndAlso aData.Length = 1 Then
            ' With exactly one format, the loop simply copies that single format name into
            ' mvarDragItem.
            For iIndex As Int32 = aData.GetLowerBound(0) To aData.GetUpperBound(0)
                mvarDragItem = mvarDragItem & aData(iIndex)
            Next
            Select Case mvarDragItem
                Case GetType(Cube).FullName
                    e.Effect = DragDropEffects.Copy
                Case GetType(Dimension).FullName
                    e.Effect = DragDropEffects.Copy
                Case GetType(Hierarchy).FullName
                    e.Effect = DragDropEffects.Copy
                Case GetType(Level).FullName
                    e.Effect = DragDropEffects.Copy
                Case GetType(Member).FullName
                    e.Effect = DragDropEffects.Copy
                Case GetType(Measure).FullName
                    e.Effect = DragDropEffects.Copy
                Case GetType(CalculatedMember).FullName
                    e.Effect = DragDropEffects.Copy
                Case GetType(CalculatedSet).FullName
                    e.Effect = DragDropEffects.Copy
                Case GetType(NamedSet).FullName
                    e.Effect = DragDropEffects.Copy
                Case GetType(PivotQueryFunction).FullName
                    e.Effect = DragDropEffects.Copy
                Case Else
                    e.Effect = DragDropEffects.None
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the text around the cursor: with "ABCD", the cursor at 2 and MyText "x", the result
    ''' is "ABxCD". Selected text is kept after the insert, not replaced.
    ''' </summary>
    Private Sub InsertString(ByVal MyText As String)
        'Insert string at cursor location
        If String.IsNullOrEmpty(MyText) Then
            Return
        End If

        Dim iCursorStart As Int32 = RichMdxEditor.SelectionStart
        ' Keeps the tail after the cursor before Text is overwritten below.
        Dim sText As String = RichMdxEditor.Text.Substring(iCursorStart)

        RichMdxEditor.Text = RichMdxEditor.Text.Substring(0, iCursorStart)
        RichMdxEditor.Text = RichMdxEditor.Text & MyText
        RichMdxEditor.Text = RichMdxEditor.Text & sText

    End Sub


    ''' <summary>
    ''' Routes source events: SelectItem builds the context menu, Populate adds the item to the
    ''' editor, DeleteItem drops it, and CubeDataChanged and PopulateComplete set and clear the
    ''' status text. Every other event is ignored.
    ''' </summary>
    Private Sub OnDSPropertyChanged(ByRef MySender As CubeObjectsSource,
                                    ByVal MyProperty As CubeObjectsSourceEnum,
                                    ByRef MyData As Object)

        Select Case MyProperty
            Case CubeObjectsSourceEnum.SelectItem
                MySender.PrepareContextMenuForOlapEditor(MyData)

            Case CubeObjectsSourceEnum.Populate
                AddItemToEditor(MyData)

            Case CubeObjectsSourceEnum.CloseSource
                Return

            Case CubeObjectsSourceEnum.CubeDataChanged
                SetPanelStatus("Populating data...", True)

            Case CubeObjectsSourceEnum.DeleteItem
                DropItemOnEditor(MyData)

            Case CubeObjectsSourceEnum.PropertiesClick
                Return

            Case CubeObjectsSourceEnum.PopulateComplete
                SetPanelStatus("", True)
                Return

            Case Else
                Return
        End Select

    End Sub

    Public Sub InitialiseControls(ByVal MyCalculatedMember As Cydalio.Connectors.Olap.CalculatedSet)

        icNewMdx.MdxTextControl = MdxTextCtrl
        icNewMdx.ImageList = ImageList16

        PanelName.Controls.Add(NameEditor)
        PanelDescription.Controls.Add(DescriptionEditor)
        PanelCubeObjects.Controls.Add(CubeObjectsEditor)

        PanelName.Height = 50
        PanelDescription.Height = 46
        PanelCubeObjects.Height = 92
        PanelFunctions.Height = 96

        ' Stored before RefreshControls runs, so the refresh sees the new set.
        mvarCalculatedSet = MyCalculatedMember

        ' Only a non-empty name overwrites CalculatedSetName, so Nothing or a nameless set leaves
        ' it unchanged.
        If MyCalculatedMember IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyCalculatedMember.Name) Then
            CalculatedSetName = MyCalculatedMember.Name
        End If

        ' The functions panel gets its control only when PivotFunctionSource returns an object.
        If PivotFunctionSource IsNot Nothing Then
            mvarPivotFunctionSource.Dock = DockStyle.Fill
            PanelFunctions.Controls.Add(mvarPivotFunctionSource)
        End If

        RefreshControls()

    End Sub

End Class
End Namespace
