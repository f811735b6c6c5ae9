' Left out (README): an older DAX editor (PowerDAXEditor is the built one): nothing that builds creates it.
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Imports Cydalio
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.BusinessObjects
Imports Cydalio.Win.Data.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap

Imports Cydalio.Win.StorageProviders
Imports PowerPanels.PowerPanels.Providers

Partial Public Class DAXReportEditor
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements Win.OLAP.IDAXTableEvents

  'Drag Over item

  Private Sub OnMeasureGroupSelected(ByVal MySender As Object, ByVal e As System.EventArgs)
    ' Reacts to a ribbon button whose Tag holds either the MeasureGroups collection or a single
    ' MeasureGroup. GetType Is compares exact types, so a tag of a derived type matches neither
    ' branch and nothing happens.
    Dim MyButton As C1.Win.C1Ribbon.RibbonButton

    If MySender Is Nothing Then Exit Sub

    MyButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
    If MyButton Is Nothing Then Exit Sub
    If MyButton.Tag Is Nothing Then Exit Sub

    ' The collection tag clears the measure-group filter on the cube tree, the DAX table view and
    ' the field chooser. Any exception from these calls is swallowed, so the menu still marks the
    ' pressed button as selected.
    If MyButton.Tag.GetType Is GetType(Connectors.Olap.MeasureGroups) Then
      Try
        CubeTree.ClearMeasureGroup()
        DAXTableView.ClearMeasureGroup()
        FieldChooser.ClearMeasureGroup()
      Catch ex As Exception
      End Try
      MeasureGroupsMenu.SelectButton(MyButton)
    ElseIf MyButton.Tag.GetType Is GetType(Connectors.Olap.MeasureGroup) Then
      Try
        ' Pushes the same measure group to the three views in order. If one call throws, the calls
        ' after it in the Try are skipped, but the button is still selected.
        CubeTree.SetMeasureGroup(CType(MyButton.Tag, Connectors.Olap.MeasureGroup))
        DAXTableView.SetMeasureGroup(CType(MyButton.Tag, Connectors.Olap.MeasureGroup))
        FieldChooser.SetMeasureGroup(CType(MyButton.Tag, Connectors.Olap.MeasureGroup))
      Catch ex As Exception
      End Try
      MeasureGroupsMenu.SelectButton(MyButton)
    End If
  End Sub

  ''' <summary>
  ''' Turns DAX table events into progress text on the panel. Busy states pass True, while
  ''' Cancelled, Completed, Displayed and Stopped reset the text to "Ready" with False.
  ''' </summary>
  Public Sub OnDAXTableEvents(ByRef MySender As Win.OLAP.DAXTable, ByVal MyProperty As Win.OLAP.DAXTableEvents, ByRef MyData As Object) Implements Win.OLAP.IDAXTableEvents.OnDAXTableEvents
    Dim MyTag As String
    Dim mySmartPanel As Win.Controls.SmartPanel
    Dim myAppError As Common.ErrorInfo.ApplicationError

    If MySender Is Nothing Then Exit Sub
    If MySender.Parent Is Nothing Then Exit Sub
    ' Only a table whose direct parent is exactly a SmartPanel with a non-empty Tag updates
    ' progress. A table parented by a derived panel type is ignored.
    If MySender.Parent.GetType Is GetType(Win.Controls.SmartPanel) Then
      mySmartPanel = MySender.Parent
      MyTag = CStr(mySmartPanel.Tag)
      If Not String.IsNullOrEmpty(MyTag) Then
        Select Case MyProperty
          Case Win.OLAP.DAXTableEvents.Cancelling
            SetPanelProgress("Cancelling query...", True)
          Case Win.OLAP.DAXTableEvents.Analyzing
            SetPanelProgress("Analyzing query...", True)
          Case Win.OLAP.DAXTableEvents.Cancelled
            ' On Cancelled, MyData may carry an ApplicationError. Its Response text, when present,
            ' is shown in an error box before progress returns to "Ready".
            If Not MyData Is Nothing Then
              myAppError = TryCast(MyData, Common.ErrorInfo.ApplicationError)
              If Not String.IsNullOrEmpty(myAppError.Response) Then
                Windows.Forms.MessageBox.Show(myAppError.Response, "PowerPanels", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
              End If
            End If
            SetPanelProgress("Ready", False)
          Case Win.OLAP.DAXTableEvents.Completed
            SetPanelProgress("Ready", False)
          Case Win.OLAP.DAXTableEvents.Displayed
            SetPanelProgress("Ready", False)
          Case Win.OLAP.DAXTableEvents.Stopped
            SetPanelProgress("Ready", False)
          Case Win.OLAP.DAXTableEvents.CalculatingMeasures
            SetPanelProgress("Displaying...", True)
          Case Win.OLAP.DAXTableEvents.ExecutingCommand
            SetPanelProgress("Executing query...", True)
          ' DisplayingColumns and any unlisted event leave the progress display as it is.
          Case Win.OLAP.DAXTableEvents.DisplayingColumns

          Case Else
        End Select
      End If
    End If
  End Sub


  Private Sub OnMdxEditorDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
    Dim MyMeasures() As String
    Dim My_I As Integer

    ' The drag is accepted only when the data offers exactly one format. That format name is
    ' collected into mvarDragItem and compared with the full type names of the cube objects and
    ' PivotQueryFunction; a match gives Copy.
    MyMeasures = e.Data.GetFormats()
    ' Cleared on every drag-over, so with zero or several formats mvarDragItem stays empty and the
    ' effect stays None.
    mvarDragItem = String.Empty
    e.Effect = DragDropEffects.None
    If Not MyMeasures Is Nothing Then
      If MyMeasures.Length = 1 Then
        For My_I = MyMeasures.GetLowerBound(0) To MyMeasures.GetUpperBound(0)
          mvarDragItem += MyMeasures(My_I)
        Next

        'Check object ID
        Select Case mvarDragItem
          Case GetType(Connectors.Olap.Cube).FullName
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
          Case GetType(PivotQueryFunction).FullName
            e.Effect = DragDropEffects.Copy
          Case Else
            e.Effect = DragDropEffects.None
        End Select
      End If
    End If
  End Sub


  Private Sub InsertString(ByVal MyText As String)
    Dim MyPos As Integer
    Dim MyString As String

    If String.IsNullOrEmpty(MyText) Then Exit Sub

    'Find position of Cursor
    MyPos = mdxEditor.SelectionStart
    ' The text after the caret is captured before Text is reassigned, because truncating first
    ' would lose it. For example, "ABCD" with SelectionStart 2 and MyText "x" becomes "AB", then
    ' "ABx", then "ABxCD".
    MyString = mdxEditor.Text.Substring(MyPos)

    'Insert string at that point
    mdxEditor.Text = mdxEditor.Text.Substring(0, MyPos)
    mdxEditor.Text = mdxEditor.Text & MyText
    mdxEditor.Text = mdxEditor.Text & MyString
  End Sub

  ''' <summary>
  ''' Has no body, so dimension property changes have no effect in this form.
  ''' </summary>
  Private Sub OnDimPropertyChanged(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyDataObject As Object)
  End Sub
End Class
