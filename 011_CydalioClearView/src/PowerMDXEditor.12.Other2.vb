' Left out (README): written for another MDX editor design (OLAPReportDest/OlapSettings pivot table, the PMDX popup menu, a CReader/ExecuteMDX runner, report saving through a model of PivotData.MdxCommand/Catalog/Layout..., the PM editor's go-to-line) that nothing wires or that the editor's own designer lacks; plain PivotTable/InitialiseRibbon are in PowerMDXEditor.Gaps.vb; moved line for line from PowerMDXEditor.12.vb.

Imports System
Imports System.IO.File
Imports System.Security.Permissions
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.PropertyGrid
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports Cydalio.Common
Imports Cydalio.Common.Caching
Imports Cydalio.Common.LogFile
Imports Cydalio.Common.ErrorUtil
Imports Cydalio.Common.Utils
Imports Cydalio.Repositories
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.C1Report
Imports C1.Win
Imports Cydalio.Win
Imports Cydalio.Win.Renderers
Imports Cydalio.Win.Utilities
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Forms
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Forms
Imports Cydalio.Win.OLAP.Wizard
Imports Cydalio.Win.Tests
Imports Cydalio.Win.SQL
Imports Cydalio.Solutions
Imports Cydalio.Solutions.Graphics
Imports Cydalio.ClearView.Services

Partial Public Class PowerMDXEditor

    Private Sub RNMGoto_ValueChanged(ByVal MySender As Object, ByVal e As EventArgs)
        Dim currLine, lineNumb As Integer
        Dim iStart, iLen As Integer

        If mvarFirstPass Then Exit Sub

        Try
            'Set line to go to
            lineNumb = CInt(txtGotoLine.Text)
            currLine = 0

            If lineNumb >= 0 AndAlso lineNumb <= CurrentTextBox.Lines.Count Then
                iStart = CurrentTextBox.Lines(lineNumb - 1).Offset
                iLen = CurrentTextBox.Lines(lineNumb - 1).Length
                CurrentTextBox.ActiveTextAreaControl.Caret.Line = lineNumb - 1

                ' An empty line has length 0. Widening it to 1 makes the selection span one
                ' character, so the target line is still marked.
                If iLen = 0 Then
                    iLen = iLen + 1
                End If

                ' set it as current
                SelectText(CurrentTextBox, iStart, iLen)
                CurrentTextBox.ScrollTo(lineNumb - 1)
            End If

        Catch ex As Exception
        End Try

    End Sub

End Class
