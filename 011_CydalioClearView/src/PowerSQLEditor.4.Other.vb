' Left out (README): written for another SQL editor design (MB*/ME_* buttons and PowerSQLEditorRes captions, RBSelectAll/RBClear/RBExecute*/RBParse/RBCombo* ribbon items, the PM editor) that no designer of this editor creates; plain versions of InitialiseControls/InitialiseRibbon are in PowerSQLEditor.Gaps.vb; moved line for line from PowerSQLEditor.4.vb.

Imports C1.C1Excel
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Constants
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.SQL.Constants
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Win32

Partial Public Class PowerSQLEditor

  Public Sub InitialiseControls()
    Try
      Dim MyAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
      Dim MyStream As IO.Stream = MyAssembly.GetManifestResourceStream("PowerPanels24.ico")
      Dim MyIcon As System.Drawing.Icon

      ' GetManifestResourceStream returns Nothing for a missing resource, so the constructor
      ' throws and the form keeps its default icon.
      MyIcon = New System.Drawing.Icon(MyStream)
      If Not MyIcon Is Nothing Then Me.Icon = MyIcon
    Catch ex As Exception
    End Try
    ' Captions are in their own Try so an icon failure does not skip them. A failure partway
    ' leaves the remaining captions at their designer values.
    Try
      Me.MBNew.LabelText = PowerSQLEditorRes.MBNew
      Me.MBOpen.LabelText = PowerSQLEditorRes.MBOpen
      Me.ME_New.Tooltip = PowerSQLEditorRes.ME_New
      Me.ME_Open.Tooltip = PowerSQLEditorRes.ME_Open
      Me.ME_Save.Tooltip = PowerSQLEditorRes.ME_Save
      Me.ME_Close.Tooltip = PowerSQLEditorRes.ME_Close
      Me.ME_Help.Tooltip = PowerSQLEditorRes.ME_Help
      Me.ME_Clipboard.Tooltip = PowerSQLEditorRes.MBCopy & "/" & PowerSQLEditorRes.MBPaste
      Me.MBSave.LabelText = PowerSQLEditorRes.MBSave
      Me.MBClose.LabelText = PowerSQLEditorRes.MBClose
      Me.MBPrint.LabelText = PowerSQLEditorRes.MBPrint
      Me.MBCut.LabelText = PowerSQLEditorRes.MBCut
      Me.MBSundry.LabelText = PowerSQLEditorRes.MBSundry
      Me.MBCopy.LabelText = PowerSQLEditorRes.MBCopy
      Me.MBPaste.LabelText = PowerSQLEditorRes.MBPaste
      Me.MBAbout.LabelText = PowerSQLEditorRes.MBAbout
    Catch ex As Exception
    End Try
  End Sub

End Class
