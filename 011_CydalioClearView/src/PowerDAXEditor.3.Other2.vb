' Left out (README): written for another DAX editor design (LabelStatusBar*/StatusBarPanel*/DocumentManager status bar, Button* editing bar and DAXTextBox, a PowerPanel.CreateDAXTable table factory, DaxFunctionNavigator) that this editor's designer lacks; plain versions are in PowerDAXEditor.Gaps.vb; moved line for line from PowerDAXEditor.3.vb.

Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Cydalio.Common
Imports Cydalio.Common.Licensing
Imports Cydalio.Common.ColorSchema
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports PowerPanels.Repositories
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerDAXEditor

    Overloads ReadOnly Property DAXTable() As DAXTable Implements Cydalio.Win.OLAP.IDAXTableEvents.DAXTable
        Get

            Dim PivotStyle As PivotStyle

            ' The table is built on first access only, so later changes to mvarPivotStyles do not
            ' reach it.
            If mvarDAXTable Is Nothing Then

                mvarDAXTable = Me.PowerPanel.CreateDAXTable(Me.DAXConnection)

                If Not mvarDAXTable Is Nothing Then
                    mvarDAXTable.ImageList16 = Me.ImageList16
                    mvarDAXTable.ImageList32 = Me.ImageList32
                    mvarDAXTable.SuperToolTip = Me.SuperToolTip
                    mvarDAXTable.License = Me.License
                    mvarDAXTable.ColorSchema = Me.MainPanel.ColorSchema
                    mvarDAXTable.StatusBar = Me.MainPanel.StatusBar
                End If

                ' The user's styles replace the table's styles only when there is at least one;
                ' otherwise the table keeps its own.
                If Not mvarPivotStyles Is Nothing AndAlso mvarPivotStyles.Count > 0 Then
                    mvarDAXTable.PivotStyles.Clear()
                    For Each PivotStyle In mvarPivotStyles
                        mvarDAXTable.PivotStyles.Add(PivotStyle.Copy)
                    Next
                End If

            End If

            Return mvarDAXTable

        End Get
    End Property

End Class
