' Left out (README): written for another window design (FormDataSource, FormPivotChangeDataSource.IsChanged, DataSource.UserCredentials: names no part holds); the plain version is in PowerWindow.Gaps.vb. Moved line for line from PowerWindow.114.vb.

Imports System.ComponentModel
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Cydalio.BIAnalysis
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Constants
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports PowerPanels.Repositories

Partial Public Class PowerWindow

  ''' <summary>
  ''' Shows a modal dialog for choosing a new data source. The result is assigned only if the dialog
  ''' reports a change and the new source has user credentials.
  ''' </summary>
  Private Sub RBChangeDataSource_Click(ByVal sender As System.Object,
                                       ByVal e As System.EventArgs)
    ' If the form data source, its DataSource or its credentials are missing, the method exits
    ' before the dialog opens.
    If Me.FormDataSource Is Nothing Then
      Exit Sub
    End If
    If Me.FormDataSource.DataSource Is Nothing Then
      Exit Sub
    End If
    If Me.FormDataSource.DataSource.UserCredentials Is Nothing Then
      Exit Sub
    End If
    Dim ds As Cydalio.Solutions.DataSource = Nothing
    ' The chosen source is read inside Using, so ds is still held after the dialog is disposed.
    Using frm As New FormPivotChangeDataSource(CType(Me.Caller, IPowerPanel), DirectCast(Me.FormDataSource.DataSource, Cydalio.Solutions.DataSource))
      frm.ShowDialog(Me)
      If frm.IsChanged Then
        ds = frm.DataSource
      End If
    End Using
    If ds Is Nothing Then
      Exit Sub
    End If
    If ds.UserCredentials Is Nothing Then
      Exit Sub
    End If
    ' This is reached only with a new source that is not Nothing and has credentials.
    Me.FormDataSource.DataSource = ds
  End Sub

End Class
