' Builds the right-click menu for snapshot grids on this ADOMD-backed pivot table, and adds a
' factory that creates one from a data source. The mouse handler first checks the control's state
' and the mouse cell, then clears the shared PopupMenu. It picks menu items by the exact runtime
' type of the cell object under the mouse. Each menu item carries the object it acts on in its
' Tag, so its click handler can reach it.
Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices
Imports C1.Win.C1Command
Imports Cydalio.Olap.Data
Imports Cydalio.Data.OleDb
Imports Cydalio.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Dts
Imports Cydalio.Data.DbUtils
Imports Cydalio.Framework
Imports Cydalio.Web
Imports Cydalio.Win.Framework
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Solutions
Imports System.Xml
Imports Cydalio.OlapServer.Xmla
Imports Cydalio.Security
Imports Cydalio.Framework.Format

Partial Public Class AdomdPivotTable
    Inherits PivotTable
    Protected Overrides Sub OnGridRightMouseUpSnapShot(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim currentRow As Integer
        Dim currentColumn As Integer
        Dim myMouseCell As Object
        Dim mnuEditStaticCell As ToolStripMenuItem
        Dim myCellNote As PivotCellNote
        Dim mnuAddCellNote As ToolStripMenuItem
        Dim mnuEditCellNote As ToolStripMenuItem
        Dim mnuRemoveCellNote As ToolStripMenuItem
        Dim blnIsStaticCell As Boolean

        ' Nothing is offered in the designer, without a SmartTable, or when the mouse is outside a
        ' grid row or column.
        If Me.DesignMode Then
            Exit Sub
        End If

        If Me.SmartTable Is Nothing Then
            Exit Sub
        End If

        If GetMouseRow < 0 Then
            Exit Sub
        End If

        If GetMouseColumn < 0 Then
            Exit Sub
        End If

        currentRow = GetMouseRow
        currentColumn = GetMouseColumn

        If currentRow < 0 Then
            Exit Sub
        End If

        If currentColumn < 0 Then
            Exit Sub
        End If

        ' Clearing happens before the cell lookup, so stale items from an earlier click are gone
        ' even when no menu is shown.
        PopupMenu.Items.Clear()

        myMouseCell = GetCurrentCell(currentRow, currentColumn)

        If myMouseCell Is Nothing Then
            Exit Sub
        End If

        blnIsStaticCell = True
        ' Select Case on True runs the first Case whose comparison evaluates to True. The Is test
        ' matches exact types only, so a subclass of either type, like any other object, adds
        ' nothing.
        Select Case blnIsStaticCell
            ' A StaticMember adds no items, so no menu appears for it.
            Case myMouseCell.GetType Is GetType(Cydalio.Olap.Data.StaticMember)

            Case myMouseCell.GetType Is GetType(Cydalio.Olap.Data.StaticCell)
                myCellNote = Nothing

                ' A cell that already has a note gets Edit and Remove items, both tagged with the
                ' same note object. A cell without one gets an Add item instead.
                If HasCellNote(currentRow, currentColumn) Then
                    myCellNote = CType(Me.SmartTable.PivotCellNotes.Item(currentRow, currentColumn), PivotCellNote)
                    ' If the stored note is Nothing, no note items are added.
                    If myCellNote Is Nothing = False Then
                        SetCellNoteMembers(currentRow, currentColumn, myCellNote)

                        mnuEditCellNote = New ToolStripMenuItem("Edit Cell note...")
                        mnuRemoveCellNote = New ToolStripMenuItem("Remove Cell note...")

                        mnuEditCellNote.Tag = myCellNote
                        mnuRemoveCellNote.Tag = myCellNote

                        AddHandler mnuEditCellNote.Click, AddressOf Me.OnEditCellNote
                        AddHandler mnuRemoveCellNote.Click, AddressOf Me.OnRemoveCellNote

                        mnuEditCellNote.Image = Me.ImageList16.Images(29)
                        mnuRemoveCellNote.Image = Me.ImageList16.Images(7)

                        PopupMenu.Items.Add(mnuEditCellNote)
                        PopupMenu.Items.Add(mnuRemoveCellNote)
                    End If
                Else
                    mnuAddCellNote = New ToolStripMenuItem("Add Cell note...")
                    myCellNote = CType(GetCellNote(currentRow, currentColumn), PivotCellNote)
                    If myCellNote Is Nothing = False Then
                        mnuAddCellNote.Tag = myCellNote
                        AddHandler mnuAddCellNote.Click, AddressOf Me.OnAddCellNote
                        mnuAddCellNote.Image = Me.ImageList16.Images(29)

                        PopupMenu.Items.Add(mnuAddCellNote)
                    End If
                End If

                mnuEditStaticCell = New System.Windows.Forms.ToolStripMenuItem("Change cell value...")
                ' The mouse row and column are written onto the cell before it becomes the item's
                ' Tag, which is all OnEditStaticCell receives.
                CType(myMouseCell, Cydalio.Olap.Data.StaticCell).MR = currentRow
                CType(myMouseCell, Cydalio.Olap.Data.StaticCell).MC = currentColumn
                mnuEditStaticCell.Tag = myMouseCell
                AddHandler mnuEditStaticCell.Click, AddressOf Me.OnEditStaticCell

                PopupMenu.Items.Add(mnuEditStaticCell)
        End Select

        ' The menu is shown only if some case added items, at the mouse position converted to
        ' screen coordinates.
        If PopupMenu.Items.Count > 0 Then
            PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))
        End If

    End Sub


#Region "Connection properties"
#End Region

    Public Overloads Shared Function CreateInstance(ByVal MyDataSource As DataSource) As PivotTable
        ' The factory always uses QueryUsageMode.FromData.
        Return New AdomdPivotTable(MyDataSource, QueryUsageMode.FromData)
    End Function



End Class
