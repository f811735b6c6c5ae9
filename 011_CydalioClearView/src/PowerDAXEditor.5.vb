' Lets the DAX editor form react to status events from the DAX tables hosted in its panels, and
' decides which drag payloads it will accept. Status events become progress messages through
' SetPanelProgress: busy phases show text, and finishing phases clear it. During a drag-over, a
' payload is accepted only if it is a single string naming one of nine OLAP object types. That
' string is kept in mvarDragItem, which is reset at the start of each drag-over event. Releasing a
' key in the active text area re-initialises the ribbon.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap

Partial Public Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IDAXTableEvents

#Region "Members"
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Only tables whose parent is a named SmartPanel are handled. Phases where work is under way
    ''' call SetPanelProgress with a message and True. Error, progress, finished and displayed
    ''' events clear it with an empty string and False. ExecutionCompleted takes no action.
    ''' </summary>
    Public Sub OnDAXTableEvents(ByRef MySender As DAXTable, MyProperty As DAXTableEvents, ByRef MyData As Object) Implements IDAXTableEvents.OnDAXTableEvents
        Dim MyKey As String
        Dim MyPanel As SmartPanel
        Dim MyError As ErrorInfo.ApplicationError

        If MySender Is Nothing Then Exit Sub
        If MySender.Parent Is Nothing Then Exit Sub
        ' The check compares exact runtime types, so a parent of a class derived from SmartPanel
        ' is ignored as well.
        If Not MySender.Parent.GetType() Is GetType(SmartPanel) Then Exit Sub

        MyPanel = CType(MySender.Parent, SmartPanel)
        MyKey = MyPanel.Name
        If String.IsNullOrEmpty(MyKey) Then Exit Sub

        Select Case MyProperty

            Case DAXTableEvents.AnalysingQuery
                Me.SetPanelProgress("Analyzing query...", True)

            Case DAXTableEvents.ExecutionCompleted

            Case DAXTableEvents.ExecutingQuery
                Me.SetPanelProgress("Executing query...", True)

            Case DAXTableEvents.DisplayingCellset
                Me.SetPanelProgress("Displaying...", True)

            Case DAXTableEvents.onProgress
                Me.SetPanelProgress(String.Empty, False)

            Case DAXTableEvents.onFinished
                Me.SetPanelProgress(String.Empty, False)

            ' A message box appears only when the data is an ApplicationError with a non-empty
            ' description. The progress display is cleared either way.
            Case DAXTableEvents.ExecutionError
                If MyData IsNot Nothing Then
                    MyError = TryCast(MyData, ErrorInfo.ApplicationError)
                    If MyError IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyError.Description) Then
                        MessageBox.Show(MyError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    End If
                End If
                Me.SetPanelProgress(String.Empty, False)

            Case DAXTableEvents.DisplayedCellset
                Me.SetPanelProgress(String.Empty, False)

            ' Cancellation shows a busy message instead of clearing the progress display.
            Case DAXTableEvents.ExecutionCancelled
                Me.SetPanelProgress("Cancelling query...", True)

        End Select

    End Sub
#End Region

#Region "Event Procedures"
    Private Sub OnMdxEditorDragOver(sender As Object, e As System.Windows.Forms.DragEventArgs)
        Dim iI As Integer
        Dim sText() As String
        Dim sType As String
        Dim bValid As Boolean

        ' TryCast gives Nothing unless the payload comes back as a string array, so any other
        ' shape is rejected in the next check.
        sText = TryCast(e.Data.GetData(DataFormats.Text), String())

        ' Both the stored item and the effect are reset first, so a payload rejected by the next
        ' check leaves an empty item and no drop effect.
        mvarDragItem = String.Empty
        e.Effect = DragDropEffects.None

        bValid = (sText IsNot Nothing AndAlso sText.Length = 1)
        If Not bValid Then Exit Sub

        ' Because the earlier check demands exactly one element, this loop simply copies that
        ' single string.
        For iI = sText.GetLowerBound(0) To sText.GetUpperBound(0)
            mvarDragItem &= sText(iI)
        Next

        sType = mvarDragItem

        ' The payload must equal a type's full name exactly. For example, the text produced by
        ' GetType(Cydalio.Connectors.Olap.Cube).FullName gives Copy. Each later branch tries
        ' another type, and all nine accepted types give the same Copy effect.
        bValid = (sType = GetType(Cydalio.Connectors.Olap.Cube).FullName)
        If bValid Then
            e.Effect = DragDropEffects.Copy

        Else
            bValid = (sType = GetType(Dimension).FullName)

            If bValid Then
                e.Effect = DragDropEffects.Copy

            Else
                bValid = (sType = GetType(Hierarchy).FullName)

                If bValid Then
                    e.Effect = DragDropEffects.Copy

                Else
                    bValid = (sType = GetType(Level).FullName)
                    If bValid Then
                        e.Effect = DragDropEffects.Copy

                    Else
                        bValid = (sType = GetType(Member).FullName)

                        If bValid Then
                            e.Effect = DragDropEffects.Copy

                        Else
                            bValid = (sType = GetType(Measure).FullName)
                            If bValid Then
                                e.Effect = DragDropEffects.Copy

                            Else
                                bValid = (sType = GetType(CalculatedMember).FullName)
                                If bValid Then
                                    e.Effect = DragDropEffects.Copy

                                Else
                                    bValid = (sType = GetType(CalculatedSet).FullName)
                                    If bValid Then
                                        e.Effect = DragDropEffects.Copy

                                    Else
                                        bValid = (sType = GetType(PivotQueryFunction).FullName)
                                        If bValid Then
                                            e.Effect = DragDropEffects.Copy
                                        Else
                                            ' mvarDragItem still holds the unmatched text at this
                                            ' point; only the effect marks the drop as refused.
                                            e.Effect = DragDropEffects.None
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If
                End If
            End If
        End If

    End Sub



    Private Sub OnActiveTextAreaMouseUp(sender As Object, e As MouseEventArgs)
    End Sub

    Private Sub OnActiveTextAreaMouseDown(sender As Object, e As MouseEventArgs)
    End Sub

    Private Sub OnActiveTextAreaKeyUp(sender As Object, e As KeyEventArgs)
        ' The ribbon is rebuilt after every key release, so its state follows each edit typed into
        ' the text area.
        InitialiseRibbon()
    End Sub

    Private Sub OnActiveTextAreaKeyDown(sender As Object, e As KeyEventArgs)
    End Sub

    Private Sub OnDimPropertyChanged(ByRef MySender As CubeObjectsSource, MyProperty As CubeObjectsSourceEnum, ByRef MyDataObject As Object)
    End Sub

#End Region

End Class
