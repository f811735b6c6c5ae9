' Left out (README): written for another SQL editor design (MB*/ME_* buttons and PowerSQLEditorRes captions, RBSelectAll/RBClear/RBExecute*/RBParse/RBCombo* ribbon items, the PM editor) that no designer of this editor creates; plain versions of InitialiseControls/InitialiseRibbon are in PowerSQLEditor.Gaps.vb; moved line for line from PowerSQLEditor.5.vb.

Imports PowerPanels.DBServers.DBServer
Imports PowerPanels.DBServers
Imports Cydalio.Common.SmartLog
Imports Cydalio.Common.Reflection
Imports Cydalio.Common.SmartStatus
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Enumeration
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Security
Imports Cydalio.Common.Network
Imports Cydalio.Common.Productivity
Imports Cydalio.Common.ServiceModel
Imports Cydalio.Common.Forms
Imports Cydalio.Common.CSPES.FormsEngine
Imports Cydalio.Common.FileSystem
Imports Cydalio.Common.Resources
Imports Cydalio.Win.Controls.CSPES.FormsEngineConstants
Imports Cydalio.Win.Common
Imports Cydalio.Win.Common.Utilities
Imports Cydalio.Win.Common.ClientServer
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Solutions.DataTypeResolver
Imports Cydalio.Solutions.Schema
Imports Cydalio.Win.Servers
Imports Cydalio.Win.Servers.ClientServer
Imports Cydalio.Win.SQL.OLAP
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports C1.Win.C1FlexGrid
Imports CTwoStep = Cydalio.Win.SQL.CTwoStepSource
Imports ISource = Cydalio.Win.OLAP.ISource
Imports Source = Cydalio.Win.OLAP.Source

Partial Public Class PowerSQLEditor

    ''' <summary>
    ''' Recomputes the enabled state of the edit and command buttons from the editor text, its
    ''' selection, the undo stack, the server and table combos, and the clipboard.
    ''' </summary>
    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
        Dim myDataObject As IDataObject
        Try
            'Edit
            RBSelectAll.Enabled = (Me.txtSQLCommand.Text.Length > 0)
            RBClear.Enabled = (Me.txtSQLCommand.Text.Length > 0)
            ' Paste starts out disabled, so it stays disabled if anything throws before the
            ' clipboard is read, because the Catch below swallows the exception.
            RBPaste.Enabled = False
            RBUndo.Enabled = Me.txtSQLCommand.Document.UndoRedo.CanUndo
            RBRedo.Enabled = Me.txtSQLCommand.Document.UndoRedo.CanRedo

            'Command
            RBExecute.Enabled = (Me.txtSQLCommand.SelectedText.Length > 0 AndAlso Me.RBComboServer.Text.Length > 0)
            ' The table targets need a selection plus text in the table combo, rather than the
            ' server combo that Execute checks.
            RBExecuteToTable.Enabled = (Me.txtSQLCommand.SelectedText.Length > 0 AndAlso Me.RBComboTable.Text.Length > 0)
            RBAppendToTable.Enabled = (Me.txtSQLCommand.SelectedText.Length > 0 AndAlso Me.RBComboTable.Text.Length > 0)
            ' Parse and Excel export copy Execute's state, so these lines must stay after Execute
            ' is set.
            RBParse.Enabled = Me.RBExecute.Enabled
            RBExecuteToExcel.Enabled = Me.RBExecute.Enabled

            ' Paste is enabled only when the clipboard offers plain text. An exception here keeps
            ' the states already set above.
            myDataObject = Clipboard.GetDataObject()
            RBPaste.Enabled = myDataObject.GetDataPresent(DataFormats.Text)
        Catch ex As Exception

        End Try
    End Sub

End Class
