' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXEditor.8.vb.

Imports System.Drawing
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports Lormetro.Core.net2.SystemServices
Imports Lormetro.Client.net2.SystemServices
Imports Cydalio.Common.LanguageServices
Imports Cydalio.Solutions.SolutionServices
Imports Microsoft.VisualBasic.Compatibility
Imports Cydalio.Win.Connection.ConnectionServices
Imports Cydalio.Common.XMLServices
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.PowerPanels.ApplicationMessageServices
Imports Cydalio.PowerPanels.QueryServices
Imports C1.Win.C1Chart
Imports C1.C1Pdf.Word
Imports C1.Win.C1Ribbon
Imports Cydalio.REST
Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP.Repeater
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.ActiveReports
Imports Cydalio.Repositories
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls.MessageBoxServices
Imports Cydalio.Common.Messages
Imports System.DirectoryServices
Imports C1.C1Pdf
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon.Classes
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP.Common
Imports Cydalio.OlapParser
Imports C1.Win.C1Chart3D
Imports Cydalio.Common.Messages.MessageServices
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.CSharp.AutoCompleteBox
Imports Cydalio.Win.Controls.CSharp.Editors
Imports System.CodeDom.Compiler
Imports System.ComponentModel.Design.Serialization
Imports Microsoft.VisualStudio.Language.Intellisense
Imports Cydalio.Win.Controls.CSharp.Completion

Partial Public Class PowerMDXEditor

    ''' <summary>
    ''' The status bar is refreshed after every mouse release in the active text area.
    ''' </summary>
    Private Sub OnActiveTextAreaMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RefreshStatusBar()

    End Sub

    ''' <summary>
    ''' The status bar is also refreshed after every key release, so changes made from the keyboard
    ''' show as well as those made with the mouse.
    ''' </summary>
    Private Sub OnActiveTextAreaKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        RefreshStatusBar()

    End Sub

    ''' <summary>
    ''' Routes a notification from a CubeObjectsSource according to the property it reports.
    ''' ShowContextMenu has the sender prepare its menu using ParserBuilder and the data object.
    ''' Filter, Row and Column pass the same enum value and object on to the pivot table. AddItem
    ''' inserts the object into the editor. Any other value is ignored.
    ''' </summary>
    Private Sub OnDimPropertyChanged(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyDataObject As Object)

        Select Case MyProperty
            Case CubeObjectsSourceEnum.ShowContextMenu
                MySender.PrepareContextMenu(Me.ParserBuilder, MyDataObject)
            Case CubeObjectsSourceEnum.Filter
                ' Reading the PivotTable property builds and caches the table on first use. The
                ' Nothing check skips the request when no table could be built.
                If PivotTable IsNot Nothing Then
                    PivotTable.DoDimensionSourceRequest(CubeObjectsSourceEnum.Filter, MyDataObject)
                End If
            Case CubeObjectsSourceEnum.Row
                If PivotTable IsNot Nothing Then
                    PivotTable.DoDimensionSourceRequest(CubeObjectsSourceEnum.Row, MyDataObject)
                End If
            Case CubeObjectsSourceEnum.Column
                If PivotTable IsNot Nothing Then
                    PivotTable.DoDimensionSourceRequest(CubeObjectsSourceEnum.Column, MyDataObject)
                End If
            ' The data object is passed on ByRef to AddItemToEditor, which turns it into text at
            ' the current edit line.
            Case CubeObjectsSourceEnum.AddItem
                'SINCE 2013
                AddItemToEditor(MyDataObject)
        End Select

    End Sub

End Class
