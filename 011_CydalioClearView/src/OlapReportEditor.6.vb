' Left out (README): an older MDX editor (PowerMDXEditor is the built one): nothing that builds creates it.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class OlapReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, ISuperToolTip, IStatusBar, IColorSchema, IImageList


#Region "Members"

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Handles a click on a measure-group ribbon button and routes by the type of the button's Tag.
    ''' A MeasureGroups tag clears the measure group from the dimension, measure and calculation
    ''' sources. A single MeasureGroup tag applies that group to each of them. A sender that is not
    ''' a RibbonButton, a missing Tag or a Tag of any other type does nothing.
    ''' </summary>
    Private Sub OnMeasureGroupSelected(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub

        Dim sender As C1.Win.C1Ribbon.RibbonButton

        ' TryCast gives Nothing instead of throwing when the sender is another control type, so
        ' the check below covers that case as well as a null sender.
        sender = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)

        If sender Is Nothing Then
            Return
        End If

        If sender.Tag Is Nothing Then
            Return
        End If

        ' This compares exact types, so a class derived from MeasureGroups or MeasureGroup falls
        ' through both branches and is ignored.
        If sender.Tag.GetType Is GetType(MeasureGroups) Then

            ' Exceptions from clearing are swallowed so the menu selection still moves to the
            ' clicked button. If one source throws, the sources after it in this order are not
            ' cleared.
            Try
                Me.DimensionSource.ClearMeasureGroup()
                Me.MeasureSource.ClearMeasureGroup()
                Me.CalculationSource.ClearMeasureGroup()
            Catch ex As Exception
            End Try

            Me.MeasureGroupMenu.SetSelectedButton(sender)

        ElseIf sender.Tag.GetType Is GetType(MeasureGroup) Then

            Try
                ' The same MeasureGroup instance from the Tag goes to the dimension, measure and
                ' calculation sources, in that order.
                Me.DimensionSource.SetMeasureGroup(CType(sender.Tag, MeasureGroup))
                Me.MeasureSource.SetMeasureGroup(CType(sender.Tag, MeasureGroup))
                Me.CalculationSource.SetMeasureGroup(CType(sender.Tag, MeasureGroup))
            Catch ex As Exception
            End Try

            Me.MeasureGroupMenu.SetSelectedButton(sender)

        End If

    End Sub

    ''' <summary>
    ''' Builds a new font from the ribbon font-name and font-size boxes and gives it to both the MDX
    ''' editor and the message output pane, so the two stay alike.
    ''' </summary>
    Private Sub OnRCBFontNamesChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' While mvarFirstPass is set, changes to the combo boxes leave the editor font untouched.
        If Me.mvarFirstPass Then
            Exit Sub
        End If

        Try
            ' The size is in points, so "Tahoma" with "10" gives a 10-point font. CSng throws on
            ' non-numeric size text such as an empty box, and the Catch then keeps the current
            ' fonts.
            Dim myFont As New Font(Me.rcbFontName.Text, CSng(Me.rcbFontSize.Text), GraphicsUnit.Point)
            Me.MdxEditor.Font = myFont
            Me.pnlMdxMessages.Output.Font = Me.MdxEditor.Font
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Maps pivot table notifications to the form's progress display. Start-type events show a busy
    ''' message with the flag True, and completion, cancel, failure and load events reset to "Ready"
    ''' with False. Only pivot tables whose parent is exactly a SmartPanel with a non-empty caption
    ''' are handled; other senders are ignored.
    ''' </summary>
    Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, _
                                  ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents

        Dim myCaption As String
        Dim mySmartPanel As SmartPanel
        Dim myError As Cydalio.Common.ErrorInfo.ApplicationError

        If MySender Is Nothing Then
            Return
        End If

        If MySender.Parent Is Nothing Then
            Return
        End If

        If MySender.Parent.GetType IsNot GetType(Cydalio.Win.Controls.SmartPanel) Then
            Return
        End If

        mySmartPanel = CType(MySender.Parent, SmartPanel)

        myCaption = mySmartPanel.Text

        ' The caption is read only for this guard and is not passed on.
        If Cydalio.Common.ObjectExtender.IsNullOrEmpty(myCaption) Then
            Return
        End If

        Select Case MyProperty

            Case PivotTableEvents.QueryCompleted
                SetPanelProgress("Ready", False)

            Case PivotTableEvents.QueryCancelled
                SetPanelProgress("Ready", False)

            Case PivotTableEvents.AnalyzeQuery
                SetPanelProgress("Analyzing query...", True)

            Case PivotTableEvents.ExecuteQuery
                SetPanelProgress("Executing query...", True)

            Case PivotTableEvents.CancelQuery
                SetPanelProgress("Cancelling query...", True)

            Case PivotTableEvents.QueryFailed
                SetPanelProgress("Ready", False)

            Case PivotTableEvents.ValidateDragDrop
                'Do Nothing

            Case PivotTableEvents.UpdateData
                'Do Nothing

            Case PivotTableEvents.ShowDisplayDialog
                'Do Nothing

            Case PivotTableEvents.QueryError
                ' The error goes into a message box titled "PowerPanels" only when its built HTML
                ' text is non-empty. Progress returns to "Ready" either way.
                If MyData IsNot Nothing Then
                    myError = TryCast(MyData, Cydalio.Common.ErrorInfo.ApplicationError)

                    If Not Cydalio.Common.ObjectExtender.IsNullOrEmpty(myError.BuildHTMLError()) Then
                        MessageBox.Show(myError.BuildHTMLError(), "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If

                SetPanelProgress("Ready", False)

            Case PivotTableEvents.DisplayResults
                SetPanelProgress("Ready", False)

            Case PivotTableEvents.DisplayQuery
                SetPanelProgress("Displaying...", True)

            Case PivotTableEvents.LeftButtonUp
                'Do Nothing

            Case PivotTableEvents.LeftButtonDown
                'Do Nothing

            Case PivotTableEvents.RightButtonUp
                'Do Nothing

            Case PivotTableEvents.RightButtonDown
                'Do Nothing

            Case PivotTableEvents.MouseUp
                'Do Nothing

            Case PivotTableEvents.MouseDown
                'Do Nothing

            Case PivotTableEvents.ScrollState
                'Do Nothing

            Case PivotTableEvents.ScrollChanged
                'Do Nothing

            Case PivotTableEvents.MoveCursor
                'Do Nothing

            Case PivotTableEvents.KeyDown, PivotTableEvents.KeyUp, PivotTableEvents.KeyPress
                ' Key events carry their data in MyData, and with nothing there the Select is left
                ' at once.
                If MyData Is Nothing Then
                    Exit Select
                End If

                If Not MyData.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then

                End If

            Case PivotTableEvents.MeasureGroupChanged
                'Do Nothing

            Case PivotTableEvents.CalculateSelection
                'Do Nothing

            Case PivotTableEvents.StartSegmentationAnalysis
                SetPanelProgress("Running Segmentation Analysis...", True)

            Case PivotTableEvents.StopSegmentationAnalysis
                SetPanelProgress("Ready", False)

            Case PivotTableEvents.StartDistributionAnalysis
                SetPanelProgress("Running Distribution Analysis...", True)

            Case PivotTableEvents.StopDistributionAnalysis
                SetPanelProgress("Ready", False)

            ' Running segmentation analysis shows the same busy text as starting it. Removing it
            ' stays busy until a later event resets the display to "Ready".
            Case PivotTableEvents.RunSegmentationAnalysis
                SetPanelProgress("Running Segmentation Analysis...", True)

            Case PivotTableEvents.RemoveSegmentationAnalysis
                SetPanelProgress("Removing Segmentation Analysis...", True)

            Case PivotTableEvents.ViewModified
                'Do Nothing

            Case PivotTableEvents.ViewLoaded
                SetPanelProgress("Ready", False)

            Case PivotTableEvents.ViewObjectLoaded
                SetPanelProgress("Ready", False)

            Case PivotTableEvents.ViewObjectCreated
                SetPanelProgress("Ready", False)

        End Select

    End Sub

    ''' <summary>
    ''' Decides whether a drag over the MDX editor may drop. Copy is allowed only when the data
    ''' offers exactly one format and that format name equals the full type name of one of the
    ''' listed OLAP object types. That name is kept in mvarDragItem.
    ''' </summary>
    Private Sub OnMdxEditorDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim j As Integer
        Dim MyMembers() As String

        MyMembers = e.Data.GetFormats()

        ' mvarDragItem is reset on every call, so a rejected drag leaves it empty and the effect
        ' set to None.
        mvarDragItem = String.Empty

        e.Effect = DragDropEffects.None

        If MyMembers Is Nothing Then
            Exit Sub
        End If

        ' Data offering several formats, such as text plus a type name, is rejected. Because of
        ' this check, the loop below appends just one name.
        If MyMembers.Length <> 1 Then
            Exit Sub
        End If

        For j = MyMembers.GetLowerBound(0) To MyMembers.GetUpperBound(0)
            mvarDragItem = mvarDragItem & MyMembers(j)
        Next

        ' Matching is on Type.FullName, so a dragged Dimension must arrive under the format
        ' "Cydalio.Connectors.Olap.Dimension".
        Select Case mvarDragItem
            Case GetType(Cydalio.Connectors.Olap.Cube).FullName
                e.Effect = DragDropEffects.Copy

            Case GetType(Cydalio.Connectors.Olap.Dimension).FullName
                e.Effect = DragDropEffects.Copy

            Case GetType(Cydalio.Connectors.Olap.Hierarchy).FullName
                e.Effect = DragDropEffects.Copy

            Case GetType(Cydalio.Connectors.Olap.Level).FullName
                e.Effect = DragDropEffects.Copy

            Case GetType(Cydalio.Connectors.Olap.Member).FullName
                e.Effect = DragDropEffects.Copy

            Case GetType(Cydalio.Connectors.Olap.Measure).FullName
                e.Effect = DragDropEffects.Copy

            Case GetType(Cydalio.Connectors.Olap.CalculatedMember).FullName
                e.Effect = DragDropEffects.Copy

            Case GetType(Cydalio.Connectors.Olap.CalculatedSet).FullName
                e.Effect = DragDropEffects.Copy

            Case GetType(Cydalio.Connectors.Olap.NamedSet).FullName
                e.Effect = DragDropEffects.Copy

            Case GetType(Cydalio.Connectors.Olap.PivotQueryFunction).FullName
                e.Effect = DragDropEffects.Copy

            Case Else
                e.Effect = DragDropEffects.None

        End Select

    End Sub

    ''' <summary>
    ''' Inserts MyText at the caret by splitting the editor text there and joining the left part,
    ''' the new text and the right part. Null or empty text is ignored.
    ''' </summary>
    Private Sub InsertString(ByVal MyText As String)

        Dim i As Integer
        Dim myRightText As String

        If Cydalio.Common.ObjectExtender.IsNullOrEmpty(MyText) Then
            Return
        End If

        'Add the member name to the mdx editor
        i = Me.MdxEditor.CaretIndex

        ' The caret index is read once and used for both halves. Substring needs it to be between
        ' 0 and the text length.
        myRightText = Me.MdxEditor.Text.Substring(i)

        ' The Text is rebuilt in three assignments, giving left part + MyText + right part. For
        ' "SELECT FROM" with the caret at 7 and MyText "[X] ", the left part is "SELECT ", the
        ' right part is "FROM", and the result is "SELECT [X] FROM".
        Me.MdxEditor.Text = Me.MdxEditor.Text.Substring(0, i)
        Me.MdxEditor.Text = Me.MdxEditor.Text & MyText
        Me.MdxEditor.Text = Me.MdxEditor.Text & myRightText

    End Sub

    Private Sub MdxEditor_KeyPressEvent(ByVal MySender As Object, ByVal MyArgs As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub MdxEditor_MouseRButtonUpEvent(ByVal MySender As Object, ByVal MyArgs As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Handles requests raised by a cube objects source. A context-menu request lets the sender
    ''' build its menu with ParserBuilder. View, MeasureGroup and CalculatedMember requests are
    ''' passed to the PivotTable held in the form's Tag, and AddItem hands the object to
    ''' AddPivotItem.
    ''' </summary>
    Private Sub OnDimPropertyChanged(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyDataObject As Object)
        Select Case MyProperty
            Case CubeObjectsSourceEnum.ContextMenu
                MySender.PrepareContextMenu(Me.ParserBuilder, MyDataObject)

            Case CubeObjectsSourceEnum.View
                ' With nothing in Tag, the request is dropped. CType would throw if Tag held
                ' something other than a PivotTable.
                If Me.Tag Is Nothing Then
                    Return
                End If

                CType(Me.Tag, PivotTable).DoDimensionSourceRequest(CubeObjectsSourceEnum.View, MyDataObject)

            Case CubeObjectsSourceEnum.MeasureGroup
                If Me.Tag Is Nothing Then
                    Return
                End If

                CType(Me.Tag, PivotTable).DoDimensionSourceRequest(CubeObjectsSourceEnum.MeasureGroup, MyDataObject)

            Case CubeObjectsSourceEnum.CalculatedMember
                If Me.Tag Is Nothing Then
                    Return
                End If

                CType(Me.Tag, PivotTable).DoDimensionSourceRequest(CubeObjectsSourceEnum.CalculatedMember, MyDataObject)

            Case CubeObjectsSourceEnum.AddItem
                Me.AddPivotItem(MyDataObject)

        End Select

    End Sub

#End Region

End Class
