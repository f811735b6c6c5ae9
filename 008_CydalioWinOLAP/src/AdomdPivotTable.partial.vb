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

        ' The menu is cleared before the cell lookup, so an early exit below leaves it empty
        ' rather than showing stale items.
        PopupMenu.Items.Clear()

        myMouseCell = GetCurrentCell(currentRow, currentColumn)

        If myMouseCell Is Nothing Then
            Exit Sub
        End If

        blnIsStaticCell = True
        ' Select Case True runs only the first case whose test is True. The test is the exact
        ' runtime type, so subclasses match neither case. A StaticMember matches the first, empty
        ' case, gets no items, and so shows no menu.
        Select Case blnIsStaticCell
            Case myMouseCell.GetType Is GetType(Cydalio.Olap.Data.StaticMember)

            Case myMouseCell.GetType Is GetType(Cydalio.Olap.Data.StaticCell)
                myCellNote = Nothing

                ' A cell with a note offers Edit and Remove; a cell without one offers Add. If
                ' either lookup returns Nothing, no note item is added, but "Change cell value"
                ' still is.
                If HasCellNote(currentRow, currentColumn) Then
                    myCellNote = CType(Me.SmartTable.CellNotes.Item(currentRow, currentColumn), PivotCellNote)
                    If myCellNote Is Nothing = False Then
                        SetCellNoteMembers(currentRow, currentColumn, myCellNote)

                        mnuEditCellNote = New ToolStripMenuItem("Edit Cell note...")
                        mnuRemoveCellNote = New ToolStripMenuItem("Remove Cell note...")

                        mnuEditCellNote.Tag = myCellNote
                        mnuRemoveCellNote.Tag = myCellNote

                        AddHandler mnuEditCellNote.Click, AddressOf Me.OnEditCellNote
                        AddHandler mnuRemoveCellNote.Click, AddressOf Me.OnRemoveCellNote

                        mnuEditCellNote.Image = Me.ImageList.Images(29)
                        mnuRemoveCellNote.Image = Me.ImageList.Images(7)

                        PopupMenu.Items.Add(mnuEditCellNote)
                        PopupMenu.Items.Add(mnuRemoveCellNote)
                    End If
                Else
                    mnuAddCellNote = New ToolStripMenuItem("Add Cell note...")
                    myCellNote = CType(GetCellNote(currentRow, currentColumn), PivotCellNote)
                    If myCellNote Is Nothing = False Then
                        mnuAddCellNote.Tag = myCellNote
                        AddHandler mnuAddCellNote.Click, AddressOf Me.OnAddCellNote
                        mnuAddCellNote.Image = Me.ImageList.Images(29)

                        PopupMenu.Items.Add(mnuAddCellNote)
                    End If
                End If

                mnuEditStaticCell = New System.Windows.Forms.ToolStripMenuItem("Change cell value...")
                ' The grid position is stored on the cell so OnEditStaticCell can write the new
                ' value back to this row and column.
                CType(myMouseCell, Cydalio.Olap.Data.StaticCell).MR = currentRow
                CType(myMouseCell, Cydalio.Olap.Data.StaticCell).MC = currentColumn
                mnuEditStaticCell.Tag = myMouseCell
                AddHandler mnuEditStaticCell.Click, AddressOf Me.OnEditStaticCell

                PopupMenu.Items.Add(mnuEditStaticCell)
        End Select

        ' A menu is shown only if at least one item was added.
        If PopupMenu.Items.Count > 0 Then
            PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))
        End If

    End Sub
    Protected Overrides Sub OnGridLeftMouseUpSnapShot(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub OnEditStaticCell(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim myStaticCell As StaticCell
        Dim mnu As ToolStripMenuItem
        Dim myStaticPivotMeasure As PivotMeasure
        Dim myfrmSnapShotCell As FormSnapShotCell

        If MySender Is Nothing Then
            Exit Sub
        End If

        If MySender.GetType Is GetType(ToolStripMenuItem) = True Then
            mnu = CType(MySender, ToolStripMenuItem)
        Else
            Exit Sub
        End If

        If mnu.Tag Is Nothing Then
            Exit Sub
        End If

        ' This is an exact type match, so a subclass of StaticCell in Tag is ignored.
        If mnu.Tag.GetType Is GetType(StaticCell) = False Then
            Exit Sub
        End If

        myStaticCell = CType(mnu.Tag, StaticCell)

        myStaticPivotMeasure = GetStaticPivotMeasure(myStaticCell)

        myfrmSnapShotCell = New FormSnapShotCell(myStaticCell, myStaticPivotMeasure)
        Try
            myfrmSnapShotCell.ShowDialog(Me)
            ' Cancelling exits here without touching the grid; Finally still disposes the form.
            If myfrmSnapShotCell.OK = False Then
                Exit Sub
            End If
            ' The value is formatted with the cell's measure before it is written to the grid.
            UpdateSnapShotCell(myStaticCell.MR, myStaticCell.MC, Me.FormatMeasureValue(myStaticPivotMeasure, myStaticCell.CV))
        Finally
            If myfrmSnapShotCell Is Nothing = False Then
                myfrmSnapShotCell.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Returns False when the query result has no child nodes or any step throws. On True,
    ''' mvarSmartTable holds the loaded snapshot.
    ''' </summary>
    Private Function ParseQueryAsSnapShot(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery) As Boolean
        Dim MyXMLNode As XmlNode

        Try

            MyXMLNode = CType(MyPivotQuery.Result, XmlNode)

            If MyXMLNode Is Nothing Then
                Return False
            End If

            If MyXMLNode.ChildNodes Is Nothing Then
                Return False
            End If

            If MyXMLNode.ChildNodes.Count = 0 Then
                Return False
            End If

            ' The previous table is replaced here, before any parsing, so later steps always fill
            ' a fresh definition.
            mvarSmartTable = New SmartTable

            ParseSmartTableStyle(MyPivotQuery)
            ParseSmartTableZoneLine(MyPivotQuery)
            ParseSmartTableZoneBox(MyPivotQuery)
            ParseSmartTableCellBox(MyPivotQuery)

            Dim myPivotStyle As PivotStyle
            If Me.Styles.Count > 0 Then
                For Each myPivotStyle In Me.Styles
                    mvarSmartTable.PivotStyles.Add(myPivotStyle.name)
                Next
            End If

            Dim myPivotProperty As PivotProperty
            If Me.PivotProperties.Count > 0 Then
                For Each myPivotProperty In Me.PivotProperties
                    mvarSmartTable.PivotProperties.Add(myPivotProperty.name)
                Next
            End If


            'Add Total measures to the smart table definition
            If Me.TotalMeasures.Count > 0 Then
                ' Cleared first, so the definition holds only the current total measures.
                mvarSmartTable.TotalMeasures.Clear()

                Dim myBusinessMeasure As PivotMeasure
                For Each myBusinessMeasure In Me.TotalMeasures
                    mvarSmartTable.TotalMeasures.Add(myBusinessMeasure.UniqueName)
                Next
            End If

            ' Styles, properties and total measures are added before the XML is loaded.
            mvarSmartTable.LoadXmlNode(MyXMLNode)

            ' Pending notes are moved into the loaded table and then cleared, so a later parse
            ' does not add them again.
            If Me.mvarCellNotes.Count > 0 Then
                Dim myCellNote As PivotCellNote
                For Each myCellNote In Me.mvarCellNotes
                    mvarSmartTable.CellNotes.Add(myCellNote.CellNote)
                Next
                Me.mvarCellNotes.Clear()
            End If

            Return True

        Catch ex As Exception
            ' Any exception ends the function with the default result, False.
            Exit Function
        End Try
    End Function

#Region "Connection properties"
#End Region

    Public Shared Function CreateInstance(ByVal MyDataSource As DataSource) As PivotTable
        Return New AdomdPivotTable(MyDataSource, QueryUsageMode.FromData)
    End Function
    Public Shared Function CreateInstance(ByVal MyQuery As PivotQuery) As PivotTable
        Return New AdomdPivotTable(MyQuery)
    End Function
    Public Shared Function CreateInstance(ByVal MyDataSource As DataSource, ByVal MyPivotData As PivotData, ByVal MyParserBuilder As ParserBuilder) As PivotTable
        Return New AdomdPivotTable(MyDataSource, MyPivotData, MyParserBuilder)
    End Function

    Public Shared Function CreateInstance(ByVal MyDataSource As DataSource, ByVal MyParserBuilder As ParserBuilder) As PivotTable
        Return New AdomdPivotTable(MyDataSource, MyParserBuilder)
    End Function

    ''' <summary>
    ''' Unlike the other overloads, this one returns Nothing when the new table has no parser
    ''' builder, so callers must check the result.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyDataSource As DataSource, ByVal MyPivotData As PivotData) As PivotTable
        Dim objPivotTable As AdomdPivotTable
        objPivotTable = New AdomdPivotTable(MyDataSource, MyPivotData)
        If objPivotTable.MyParserBuilder Is Nothing = False Then
            Return objPivotTable
        End If
        Return Nothing
    End Function

End Class
