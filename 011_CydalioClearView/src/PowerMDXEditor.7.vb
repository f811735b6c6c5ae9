' Drives status-bar progress text and per-panel execution and error flags from pivot table
' lifecycle events, and decides which dragged OLAP metadata objects the MDX editor accepts.
' OnPivotTableEvents runs two passes over the same event. The first pass updates the first item of
' the hosting SmartPanel. The second pass picks the progress message. OnMdxEditorDragOver rebuilds
' the shared mvarDragItem field from the drag payload on every drag-over.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.Extension
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.Extension
Imports System.Drawing.Printing

Partial Public Class PowerMDXEditor
    Inherits C1RibbonForm
    Implements IStatusBar
    Implements IPivotTableEvents
    Implements ISuperToolTip
    Implements ILicense
    Implements IColorSchema
    Implements IImageList

#Region " Public Methods "
    ''' <summary>
    ''' Only events from a pivot table whose direct parent is exactly a SmartPanel with a non-empty
    ''' name are handled. The GetType comparison is an exact match, so a control derived from
    ''' SmartPanel is ignored.
    ''' </summary>
    Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents
        If MySender Is Nothing Then Exit Sub
        If MySender.Parent Is Nothing Then Exit Sub
        If MySender.Parent.GetType IsNot GetType(SmartPanel) Then Exit Sub
        Dim mySmartPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
        If String.IsNullOrEmpty(mySmartPanel.Name) Then Exit Sub

        ' First pass: keeps the executing and error state of the panel's first item in step with
        ' the query. Every access checks Items.Count > 0, so a panel with no items is left alone.
        Select Case MyProperty
            Case PivotTableEvents.ExecutingQuery
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim myPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
                    If myPanel.Items.Count > 0 AndAlso Not myPanel.Items(0).IsExecuting Then
                        myPanel.Items(0).IsExecuting = True
                    End If
                End If
            ' These four events all end a run, so each one clears IsExecuting.
            Case PivotTableEvents.ExecutionCompleted, PivotTableEvents.ExecutionError, PivotTableEvents.ViewStateFailed, PivotTableEvents.ExecutionCancelled
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim myPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
                    If myPanel.Items.Count > 0 AndAlso myPanel.Items(0).IsExecuting Then
                        myPanel.Items(0).IsExecuting = False
                    End If
                End If
                If MyProperty = PivotTableEvents.ExecutionError Then
                    ' This is an exact type match, so error data of a subclass of ApplicationError
                    ' is not stored here. The TryCast in the second pass would still show that
                    ' subclass's description in a message box.
                    If MyData IsNot Nothing AndAlso MyData.GetType Is GetType(ApplicationError) Then
                        If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                            Dim myErrorPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
                            If myErrorPanel.Items.Count > 0 Then
                                myErrorPanel.Items(0).ErrorData = MyData
                                If Not myErrorPanel.Items(0).HasError Then myErrorPanel.Items(0).HasError = True
                            End If
                        End If
                    End If
                End If
                ' Clears progress for all four ending events. The second pass then runs for the
                ' same event, and for ExecutionCancelled it sets progress again.
                SetPanelProgress(ProcessingLabel, False)
        End Select

        ' Second pass: maps each event to the progress text and the busy flag. Events not listed
        ' here leave the status bar as it was.
        Select Case MyProperty
            Case PivotTableEvents.AnalysingQuery
                SetPanelProgress("Analyzing query...", True)
            Case PivotTableEvents.ExecutingQuery
                SetPanelProgress("Executing query...", True)
            Case PivotTableEvents.DisplayingCellset
                SetPanelProgress("Displaying...", True)
            Case PivotTableEvents.DisplayedCellset
                SetPanelProgress(ProcessingLabel, False)
            Case PivotTableEvents.ExecutionCompleted
                SetPanelProgress(ProcessingLabel, False)
            Case PivotTableEvents.ExecutionError
                ' The message box is modal, so the progress indicator stays visible until the user
                ' dismisses it. It is cleared on the next line.
                If MyData IsNot Nothing Then
                    Dim myError As ApplicationError = TryCast(MyData, ApplicationError)
                    If myError IsNot Nothing AndAlso Not String.IsNullOrEmpty(myError.Description) Then
                        MessageBox.Show(myError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    End If
                End If
                SetPanelProgress(ProcessingLabel, False)
            Case PivotTableEvents.ViewStateFailed
                SetPanelProgress(ProcessingLabel, False)
            ' After a cancel, the first pass cleared progress, and this line then shows
            ' "Cancelling query..." as busy. That text stays until a later event such as
            ' DisplayedCellset or ViewStateFailed resets it.
            Case PivotTableEvents.ExecutionCancelled
                SetPanelProgress("Cancelling query...", True)
            Case PivotTableEvents.Segmentation_BatchRunning
                SetPanelProgress("Running Segmentation Analysis...", True)
            Case PivotTableEvents.Segmentation_Running
                SetPanelProgress("Running Segmentation Analysis...", True)
            Case PivotTableEvents.Segmentation_Removing
                SetPanelProgress("Removing Segmentation Analysis...", True)
            Case PivotTableEvents.EndCalculation
                SetPanelProgress(ProcessingLabel, False)
            Case PivotTableEvents.NestedMeasureSeparating
                SetPanelProgress(ProcessingLabel, False)
            Case PivotTableEvents.NestedMeasureSeparated
                SetPanelProgress(ProcessingLabel, False)
            Case PivotTableEvents.FontChanged
                SetPanelProgress(ProcessingLabel, False)
            Case PivotTableEvents.Distribution_Running
                SetPanelProgress("Running Distribution Analysis...", True)
            Case PivotTableEvents.ViewStateDisposed
                SetPanelProgress(ProcessingLabel, False)
            Case PivotTableEvents.PanelDisposing
                SetPanelProgress(ProcessingLabel, False)
        End Select
    End Sub

    ''' <summary>
    ''' Accepts a drop as a copy only when the payload carries a single format that names one of the
    ''' listed OLAP metadata types. mvarDragItem is cleared and the effect is set to None first, so
    ''' a rejected drag never keeps the state of an earlier one.
    ''' </summary>
    Private Sub OnMdxEditorDragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim _Str As String() = e.Data.GetFormats()
        mvarDragItem = String.Empty
        e.Effect = DragDropEffects.None
        ' Payloads with zero or several formats are refused. With exactly one format, the loop
        ' makes mvarDragItem equal to that one format name.
        If _Str IsNot Nothing AndAlso _Str.Length = 1 Then
            For i As Integer = _Str.GetLowerBound(0) To _Str.GetUpperBound(0)
                mvarDragItem = mvarDragItem & _Str(i)
            Next
            ' The format name is compared with full type names. For example, a DataObject built
            ' from a Level instance reports "Cydalio.Connectors.Olap.Level" as its format, which
            ' matches here and gives Copy. Any other single format falls to Case Else.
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
        End If
    End Sub

#End Region

End Class
