' Left out (README): written for another sheet model (PanelContainer, SmartPanel.OwnerDocument/CloseButtonVisible, CPHeader.ButtonCount, PivotTable.GraphSheet/Measures/AddPivotGraph, DialogSelectPivotGraph2DMeasures.Initialize/Accepted, SmartPanel.AddItem/Source, Cube.Provider, PowerMDXDesigner.ShowDesigner/DesignerPF, DesignSheetRow: names no part holds); ColorSchema, GetSQLData, IsRemovePanelEnabled, AddGroup, AddPanel, RemoveGroup and AddPivotGraph2dMore have their plain versions in SheetSource.Gaps.vb; InitialiseRibbon and OnSaveObject are called by nothing; the two DropItemOnCurrentPanel overrides leave the sheet's empty base hooks. Moved line for line from SheetSource.vb.

Imports Cydalio.Win.Controls
Imports System.Windows.Forms.DragDropEffects
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.OLAP.Source

Partial Public Class SheetSource

    ''' <summary>
    ''' Propagates a colour schema through the sheet, asks the current panel for SQL filter and sort
    ''' text, decides when a panel may be removed, and saves the current panel's definition to a
    ''' solution file. Reading the colour schema returns the owner document's value, while setting
    ''' it pushes the new value into the multi-report, each viewer, each smart panel and the first
    ''' hosted panel. GetSQLData and OnSaveObject both start from the current smart panel cast to
    ''' IPowerPanel. They show a modal dialog, dispose it in Finally, and take over its result only
    ''' when the dialog produced one.
    ''' </summary>
    Public Overrides Property ColorSchema() As ColorSchemaEnum
        Get

            Return OwnerDocument.ColorSchema

        End Get
        Set(ByVal value As ColorSchemaEnum)

            Dim MyPanel As SmartPanel
            Dim MyType As System.Type

            ' With no report sheets the setter leaves everything untouched, including
            ' CVMultiReport.ColorSchema.
            If CVMultiReport.CVReportSheets Is Nothing OrElse CVMultiReport.CVReportSheets.Count <= 0 Then Exit Property

            CVMultiReport.ColorSchema = value

            For Each MyViewer As SmartPanelViewer In CVMultiReport.CVReportSheets

                MyViewer.ColorSchema = value

                If MyViewer.SmartPanels IsNot Nothing AndAlso MyViewer.SmartPanels.Count > 0 Then

                    For Each MyPanel In MyViewer.SmartPanels

                        MyPanel.ColorSchema = value

                        ' Only the first entry of Panels is checked, so any further hosted panels
                        ' keep their old schema.
                        If MyPanel.Panels.Count > 0 Then

                            ' The interface lookup makes sure the runtime type implements
                            ' IColorSchema before the DirectCast, so panels without it are skipped
                            ' rather than raising a cast error.
                            MyType = MyPanel.Panels(0).GetType().GetInterface(GetType(IColorSchema).FullName)
                            If MyType IsNot Nothing AndAlso MyType.IsInterface Then
                                DirectCast(MyPanel.Panels(0), IColorSchema).ColorSchema = value
                            End If

                        End If

                    Next

                End If

            Next

        End Set
    End Property

    Public Overrides Function GetSQLData(ByVal MyDataSource As DataSource) As Win.OLAP.SQLData

        Dim MySortSQL As String
        Dim MySmartPanel As IPowerPanel
        Dim MyFilterSQL As String
        Dim MySQLData As Win.OLAP.SQLData
        Dim MySQLEditor As PowerSQLEditor

        MySmartPanel = DirectCast(CurrentSmartPanel, IPowerPanel)
        If MySmartPanel Is Nothing Then Return Nothing

        ' Empty defaults mean a cancelled dialog still yields SQLData, with empty filter and sort
        ' text.
        MyFilterSQL = String.Empty
        MySortSQL = String.Empty

        MySQLEditor = New PowerSQLEditor(MySmartPanel, MyDataSource)

        Try

            With MySQLEditor

                .Initialize()
                .ShowDialog(Me)

                If .IsApplied Then
                    MyFilterSQL = .FilterSQL
                    MySortSQL = .SortSQL
                End If

            End With
        Finally

            ' The editor is disposed even if Initialize or ShowDialog throws.
            If Not MySQLEditor Is Nothing Then MySQLEditor.Dispose()

        End Try

        ' A result is returned whenever a current panel exists; for example, cancelling gives
        ' FilterSQL "" and SortSQL "" with the given data source.
        MySQLData = New Win.OLAP.SQLData
        With MySQLData

            .DataSource = MyDataSource
            .SortSQL = MySortSQL
            .FilterSQL = MyFilterSQL

        End With

        Return MySQLData

    End Function

    Public Overrides ReadOnly Property IsRemovePanelEnabled() As Boolean
        Get

            If Me.ReportSheetType <> ReportSheetTypeEnum.ReportSheet Then Return False
            ' Without a design row or report, removal depends only on whether a panel is current.
            If DesignSheetRow Is Nothing OrElse DesignSheetRow.Report Is Nothing Then Return HasCurrentPanel

            ' For example, a report with 2 panels returns True even when no panel is current,
            ' while a report with 1 panel falls back to HasCurrentPanel.
            If DesignSheetRow.Report.Panels.Count > 1 Then Return True
            Return HasCurrentPanel

        End Get
    End Property

    Friend Sub OnSaveObject(ByVal MySender As Object, ByRef MyData As Object, ByRef MySolution As Cydalio.Solutions.Solution)

        Dim MySmartPanel As IPowerPanel
        Dim MyDialog As DialogSave
        Dim MySolutionFile As SolutionFile

        MySmartPanel = DirectCast(CurrentSmartPanel, IPowerPanel)
        If MySmartPanel Is Nothing Then Return
        If MySmartPanel.PanelDefinition Is Nothing Then Return

        MyDialog = New DialogSave(MySmartPanel, MySolution)

        Try

            MyDialog.ShowDialog(CType(MySender, IWin32Window))
            MySolutionFile = DirectCast(MyDialog.SolutionFile, SolutionFile)
            ' MyData is ByRef and is written only when the dialog returned a file, so the caller's
            ' value survives a cancel.
            If Not MySolutionFile Is Nothing Then
                MyData = MySolutionFile
                MySmartPanel.PanelDefinition.SolutionFile = MySolutionFile
            End If

        Finally

            If Not MyDialog Is Nothing Then MyDialog.Dispose()

        End Try

    End Sub

End Class
