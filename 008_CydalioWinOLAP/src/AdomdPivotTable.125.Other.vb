' Rebuilds the snapshot SmartTable from a saved pivot query and lets the user edit one static cell
' through a dialog. The parse step fills the pivot collections through helpers, copies them into a
' new table and then parses the row XML.
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports System.Xml


Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    ''' <summary>
    ''' Returns True only when the row XML has child nodes and every step finishes; an exception
    ''' gives False.
    ''' </summary>
    Private Function ParseQueryAsSnapShot(ByVal MyPivotQuery As PivotQuery) As Boolean
        Dim myRtrBol As Boolean = False
        Dim myRowsXML As XmlNode
        Dim myPivotStyle As PivotStyle
        Dim myPivotProperty As PivotProperty
        Dim myPivotMeasure As PivotMeasure
        Dim myPivotCellNote As PivotCellNote

        Me.OnPropertyChanged(Me, PivotTableEvents.OnBusy, Nothing)

        Try
            myRowsXML = MyPivotQuery.GetRowsAsXMLNode
            ' A null, childless or empty row node means there is nothing to build, so False is
            ' returned before mvarSmartTable is replaced and the earlier table stays.
            If myRowsXML Is Nothing Then
                ParseQueryAsSnapShot = False
                Exit Function

            ElseIf myRowsXML.ChildNodes Is Nothing Then
                ParseQueryAsSnapShot = False
                Exit Function

            ElseIf myRowsXML.ChildNodes.Count = 0 Then
                ParseQueryAsSnapShot = False
                Exit Function

            End If

            ' A new table on each call keeps styles, measures and notes from an earlier snapshot
            ' out of this one.
            Me.mvarSmartTable = New Cydalio.Olap.Data.SmartTable

            'Adding Properties
            '==================================================================================
            Me.ParseQueryAsSnapShot_AddPivotProperties(MyPivotQuery)      'Adding all the row attributes 
            ' These helpers fill the pivot collections that the loops below copy into the table,
            ' so they must run first.
            Me.ParseQueryAsSnapShot_AddStyles(MyPivotQuery)               'Adding all the styles 
            Me.ParseQueryAsSnapShot_AddMeasures(MyPivotQuery)             'Adding all the Measure objects 
            Me.ParseQueryAsSnapShot_AddCells(MyPivotQuery)                'Adding all the cells
            '==================================================================================

            If Me.PivotStyles.Count > 0 Then
                For Each myPivotStyle In Me.PivotStyles
                    Me.mvarSmartTable.PivotStyles.Add(myPivotStyle.Style)
                Next
            End If

            If Me.PivotProperties.Count > 0 Then
                For Each myPivotProperty In Me.PivotProperties
                    Me.mvarSmartTable.PivotProperties.Add(myPivotProperty.Property)
                Next
            End If

            If Me.PivotMeasures.Count > 0 Then
                ' Measures are cleared before copying so the table holds only this query's
                ' measures.
                Me.mvarSmartTable.PivotMeasures.Clear()
                For Each myPivotMeasure In Me.PivotMeasures
                    Me.mvarSmartTable.PivotMeasures.Add(myPivotMeasure.Measure)
                Next
            End If

            ' Rows are parsed only after styles, properties and measures are on the table.
            Me.mvarSmartTable.ParseRows(myRowsXML)

            If Me.PivotCellNotes.Count > 0 Then
                For Each myPivotCellNote In Me.PivotCellNotes
                    Me.mvarSmartTable.PivotCellNotes.Add(myPivotCellNote.CellNote)
                Next
                ' Notes are cleared once handed to the table, so a later parse does not add them
                ' twice.
                Me.PivotCellNotes.Clear()
            End If

            Return True

        Catch ex As Exception
            ' On an exception, CloseOut raises OffBusy and returns myRtrBol, which is still False.
            GoTo CloseOut
        End Try

CloseOut:
        Me.OnPropertyChanged(Me, PivotTableEvents.OffBusy, Nothing)
        Return myRtrBol

    End Function

    ''' <summary>
    ''' Handles a menu item whose Tag is a StaticCell by opening FormSnapShotCell modally with the
    ''' cell and its measure.
    ''' </summary>
    Private Sub OnEditStaticCell(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If

        'Only dealing with ToolStripMenuItem
        If MySender.GetType Is GetType(ToolStripMenuItem) = False Then
            Exit Sub
        End If

        Dim mySCell As StaticCell
        Dim myMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)

        If myMenuItem.Tag Is Nothing Then
            Exit Sub
        End If

        If myMenuItem.Tag.GetType Is GetType(StaticCell) = False Then
            Exit Sub
        End If

        mySCell = CType(myMenuItem.Tag, StaticCell)
        Dim myPM As PivotMeasure = Me.GetStaticPivotMeasure(mySCell)
        Dim myForm As New FormSnapShotCell(mySCell, myPM)

        Try
            myForm.ShowDialog(Me)

            ' The loop runs at most once; it serves as a block that is left early when the dialog
            ' reports no change.
            While True
                If myForm.IsChanged = False Then
                    Exit While
                End If

                ' The cell's formatted value is written to the grid at row MR and column MC,
                ' whether or not the value is numeric.
                Me.SetCellValue(mySCell.MR, mySCell.MC, MyBase.GetMemberFormattedValue(myPM, CStr(mySCell.CV)))

                'Validate the data type 
                If IsNumeric(mySCell.CV) Then
                    mySCell.FCV = CStr(MyBase.GetMemberFormattedValue(myPM, CStr(mySCell.CV)))
                End If

                Exit While
            End While

        Finally
            ' The form is disposed in Finally, so it is released even if the grid update throws.
            If Not myForm Is Nothing Then
                myForm.Dispose()
            End If
        End Try

    End Sub

End Class
