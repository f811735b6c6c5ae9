' Event handlers for a SQL editor dialog. Drag-over accepts only single-format drops of database,
' table, view, procedure or function objects, and records the format name in mvarDragItem.
' Mouse-up and key-up in the text area refresh the ribbon. OK, Cancel and shortcut keys close the
' form and set mvarDialogOk for the caller.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports PowerPanels.DBServers


Partial Public Class PowerSQLEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Private Variables"

#End Region

#Region "Events"

    Private Sub OnMdxEditorDragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim items As String() = e.Data.GetFormats()

        ' Resetting first means a rejected or multi-format drag leaves an empty name and no drop
        ' effect.
        mvarDragItem = String.Empty
        e.Effect = DragDropEffects.None

        ' Only a drag carrying exactly one format is considered, so the loop just copies that one
        ' format name; a drag offering two formats stays at None.
        If items IsNot Nothing AndAlso items.Length = 1 Then

            For i As Integer = items.GetLowerBound(0) To items.GetUpperBound(0)
                mvarDragItem = mvarDragItem & items(i)
            Next i

            ' The format name is compared with full type names, so a DBTable object offered under
            ' its own type name gets Copy.
            Select Case mvarDragItem
                Case GetType(Global.PowerPanels.DBServers.DBDatabase).FullName, GetType(DBDatabaseMSSqlServer).FullName
                    e.Effect = DragDropEffects.Copy

                Case GetType(DBTable).FullName
                    e.Effect = DragDropEffects.Copy

                Case GetType(DBView).FullName
                    e.Effect = DragDropEffects.Copy

                Case GetType(DBProcedure).FullName
                    e.Effect = DragDropEffects.Copy

                Case GetType(DBFunction).FullName
                    e.Effect = DragDropEffects.Copy

                Case Else
                    e.Effect = DragDropEffects.None

            End Select
        End If

    End Sub

    Private Sub OnActiveTextAreaMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Refreshing on mouse-up and key-up lets the ribbon follow the caret and selection after
        ' each click or keystroke.
        InitialiseRibbon()
    End Sub

    Private Sub OnActiveTextAreaMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Private Sub OnActiveTextAreaKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        InitialiseRibbon()
    End Sub

    Private Sub OnActiveTextAreaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        If String.IsNullOrEmpty(Trim(MdxEditor.Text)) Then
            MessageBox.Show("SQL Editor cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' When a query object exists, it must have been tested, which fills mvarSqlTable, before
        ' UpdateBase can save it.
        If mvarSqlQuery IsNot Nothing Then
            Try
                If mvarSqlTable Is Nothing Then
                    MessageBox.Show("Please test the query before saving", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                UpdateBase(mvarSqlTable, mvarSqlQuery, True)

            Catch ex As Exception
            End Try
        End If

        ' Even if UpdateBase throws, the dialog still closes with the OK result.
        mvarDialogOk = True
        Me.Close()

    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Close()
    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs)
    End Sub


    Private Sub OnME_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim buttonId As Keys = e.KeyCode

        Select Case buttonId
            Case Keys.Enter
                ' Enter only acts while OK is enabled, so a disabled OK button cannot be bypassed
                ' from the keyboard.
                If Me.ButtonOK.Enabled Then
                    Me.OnButtonOkClick(Nothing, EventArgs.Empty)
                End If

            Case Keys.Escape
                Me.OnButtonCancelClick(Nothing, EventArgs.Empty)

            Case Keys.F1
                Me.OnButtonHelpClick(Nothing, EventArgs.Empty)

        End Select

    End Sub


#End Region

End Class
