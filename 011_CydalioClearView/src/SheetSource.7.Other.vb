' Left out (README): written for another sheet model (PanelContainer, SmartPanel.OwnerDocument/CloseButtonVisible, CPHeader.ButtonCount, PivotTable.GraphSheet/Measures/AddPivotGraph, DialogSelectPivotGraph2DMeasures.Initialize/Accepted, SmartPanel.AddItem/Source, Cube.Provider, PowerMDXDesigner.ShowDesigner/DesignerPF, DesignSheetRow: names no part holds); ColorSchema, GetSQLData, IsRemovePanelEnabled, AddGroup, AddPanel, RemoveGroup and AddPivotGraph2dMore have their plain versions in SheetSource.Gaps.vb; InitialiseRibbon and OnSaveObject are called by nothing; the two DropItemOnCurrentPanel overrides leave the sheet's empty base hooks. Moved line for line from SheetSource.7.vb.

Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapParser

Partial Public Class SheetSource

    ''' <summary>
    ''' A dropped data source is accepted only on sheets whose SheetInOrder is 3 or more. The cube's
    ''' Provider string decides what the drop builds.
    ''' </summary>
    Protected Overloads Overrides Sub DropItemOnCurrentPanel(ByVal MyDataObject As DataSource)
        Dim lDataSource As DataSource
        Dim SQLData As SQLData
        Dim SQLTable As SQLTable
        Dim CurrentControl As Control
        Dim SQLTable1 As SQLTable

        Dim Cube As Connectors.Olap.Cube
        Dim ConnectionType As String
        Dim iPowerPanel As IPowerPanel

        Dim PF As ParserBuilder
        Dim Designer As PowerMDXDesigner

        If Me.OwnerDocument.SheetInOrder < 3 Then
            Exit Sub
        End If

        If MyDataObject Is Nothing Then Exit Sub

        lDataSource = MyDataObject

        ' A data source without a cube is ignored.
        If Not IsNothing(lDataSource.Cube) Then
            ConnectionType = lDataSource.Cube.Provider

            Select Case ConnectionType
                Case "MSSQL"
                    ' For MSSQL, an empty current panel gets a new SQLTable built from
                    ' GetSQLData's source, SQL and repository, and the panel records the dropped
                    ' source.
                    SQLData = GetSQLData(lDataSource)
                    If Not SQLData Is Nothing Then
                        If mvarCurrentPanel.Controls.Count = 0 Then
                            SQLTable1 = New SQLTable(SQLData.DataSource, SQLData.SQL, SQLData.Repository)
                            SQLTable1.Initialize()
                            ' MainPanel and ParentPanel are set after Initialize and before the
                            ' table joins the panel's controls.
                            SQLTable1.MainPanel = OwnerDocument
                            SQLTable1.ParentPanel = mvarCurrentPanel
                            mvarCurrentPanel.Controls.Add(SQLTable1)
                            mvarCurrentPanel.Source = lDataSource
                        ElseIf mvarCurrentPanel.Controls.Count > 0 Then
                            CurrentControl = mvarCurrentPanel.Controls(0)
                            ' If the panel already has content, only a control whose type is
                            ' exactly SQLTable re-runs its query with the new SQL. A pivot-derived
                            ' control is left unchanged.
                            Select Case True
                                Case CurrentControl.GetType.BaseType Is GetType(PivotTable)

                                Case CurrentControl.GetType Is GetType(SQLTable)
                                    SQLTable = CurrentControl
                                    SQLTable.RefreshQuery(SQLData.DataSource, SQLData.SQL, SQLData.Repository)
                            End Select
                        End If
                    End If

                Case "MSOLAP"
                    ' MSOLAP needs a power panel; without one the drop ends here.
                    iPowerPanel = GetPowerPanel()
                    If iPowerPanel Is Nothing Then Exit Sub

                    Cube = lDataSource.Cube
                    If Not Cube Is Nothing Then
                        PF = Nothing
                        ' The MDX designer opens on the dropped source. Its ParserBuilder is kept
                        ' only when ShowDesigner returns True, and Finally disposes the designer
                        ' either way.
                        Designer = New PowerMDXDesigner(iPowerPanel, lDataSource)
                        Try
                            With Designer
                                .Initialize()
                                .Source = Me
                                If .ShowDesigner() Then
                                    PF = .DesignerPF
                                End If
                            End With
                        Finally
                            If Not Designer Is Nothing Then Designer.Dispose()
                        End Try

                        ' PF.CheckExisting gets the dropped source before MDXConnect takes the
                        ' builder. Closing the designer without confirming leaves PF as Nothing
                        ' and skips both.
                        If Not PF Is Nothing Then
                            PF.CheckExisting(lDataSource)
                            MDXConnect(PF)
                        End If
                    End If

                ' ODBC, OLEDB and ORACLE are matched but do nothing, and any other provider string
                ' is ignored as well.
                Case "ODBC"

                Case "OLEDB"

                Case "ORACLE"

            End Select
        End If
    End Sub

End Class
