' Left out (README): written for another MDX editor design (OLAPReportDest/OlapSettings pivot table, the PMDX popup menu, a CReader/ExecuteMDX runner, report saving through a model of PivotData.MdxCommand/Catalog/Layout..., the PM editor's go-to-line) that nothing wires or that the editor's own designer lacks; plain PivotTable/InitialiseRibbon are in PowerMDXEditor.Gaps.vb; moved line for line from PowerMDXEditor.10.vb.

Imports System.ComponentModel
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXEditor

    Public Sub InitialiseRibbon() Implements IStatusBar.InitialiseRibbon
        Dim mvarData As IDataObject

        Try
            Me.PMDXMenuCut.Enabled = (Me.PMDXEditor1.SelectedText.Length > 0)

            Me.PMDXMenuCopy.Enabled = (Me.PMDXEditor1.SelectedText.Length > 0)

            ' Paste starts disabled, so it stays disabled if the clipboard read further down
            ' throws and the exception is swallowed.
            Me.PMDXMenuPaste.Enabled = False

            Me.PMDXMenuUndo.Enabled = Me.PMDXEditor1.Document.UndoRedo.CanUndo

            Me.PMDXMenuRedo.Enabled = Me.PMDXEditor1.Document.UndoRedo.CanRedo

            ' Whitespace-only search or replace text does not enable these commands. Replace
            ' depends on ReplaceString, while Find and FindNext depend on FindString.
            Me.PMDXMenuReplace.Enabled = (Me.PMDXEditor1.DocumentText.Length > 0 AndAlso Me.ReplaceString.Trim().Length > 0)

            Me.PMDXMenuFind.Enabled = (Me.PMDXEditor1.DocumentText.Length > 0 AndAlso Me.FindString.Trim().Length > 0)

            Me.PMDXMenuFindNext.Enabled = (Me.PMDXEditor1.DocumentText.Length > 0 AndAlso Me.FindString.Trim().Length > 0)

            ' These two copy Replace's state, so they must be set after it.
            Me.PMDXMenuReplaceNext.Enabled = Me.PMDXMenuReplace.Enabled

            Me.PMDXMenuReplaceAll.Enabled = Me.PMDXMenuReplace.Enabled

            mvarData = Clipboard.GetDataObject()

            Me.PMDXMenuPaste.Enabled = mvarData.GetDataPresent(DataFormats.Text)

        Catch ex As Exception

        End Try
    End Sub

End Class
