' Left out (README): members written for another design of the form (controls, history and pivot objects its designer does not hold), moved line for line from PowerMDXDesigner.13.vb; the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.

Imports System.Text.RegularExpressions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Repository
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports System.IO

Partial Public Class PowerMDXDesigner

    ''' <summary>
    ''' Saving needs a parser builder and a data source with a grandparent, because that grandparent
    ''' is the Solution the save dialog opens on; if any of these is missing, the click ends with
    ''' nothing shown.
    ''' </summary>
    Private Sub MenuSave_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim SingleFile As Cydalio.Solutions.SolutionFile

        If Me.ParserBuilder Is Nothing Then
            Return
        End If

        If Me.DataSource Is Nothing Then
            Exit Sub
        End If

        If Me.DataSource.Parent Is Nothing Then
            Exit Sub
        End If

        If Me.DataSource.Parent.Parent Is Nothing Then
            Exit Sub
        End If

        SingleFile = Nothing

        ' Open Form
        Dim myForm As IPowerPanel = CType(Me.CallerForm, IPowerPanel)

        ' The Using block disposes the dialog when it ends, so its ReturnObject is read and the
        ' file is added to the solution explorer inside the block.
        Using myResults As DialogSave = _
            New DialogSave(myForm, _
               CType(Me.DataSource.Parent.Parent, Solution))

            myResults.ShowDialog(Me)
            SingleFile = CType(myResults.ReturnObject, SolutionFile)

            ' Add the File
            If SingleFile IsNot Nothing Then
                Me.CallerForm.SolutionExplorer.AddFile(SingleFile)
            End If
        End Using

        ' With no file from the dialog, there is nothing to build a report into.
        If SingleFile Is Nothing Then Return

        ' From here any exception is swallowed, so a failed report build leaves the file added but
        ' the query not saved.
        Try
            Dim SingleSheetType As ReportSheetType
            Dim myReportSheet1 As ReportSheet

            Dim myGroup As ReportGroup
            Dim myPanel As ReportPanel

            Dim myGroupType As ReportGroupType
            Dim myPanelType As ReportPanelType

            ' See if the report exists
            Dim SheetTypes As ReportSheetTypes = CType(PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.Undefined, Me.mvarDataSource.Parent.Parent), ReportSheetTypes)

            ' The sheet types come from the same solution with an undefined layout, and only the
            ' first sheet, group and panel type are used, each after a count check.
            If SheetTypes Is Nothing Then Exit Sub

            If SheetTypes.Count <= 0 Then Exit Sub

            SingleSheetType = SheetTypes(0)
            ' The sheet type takes the chosen file's name.
            SingleSheetType.Name = SingleFile.Name

            If SingleSheetType.ReportGroupTypes.Count <= 0 Then Exit Sub

            ' Set Group
            myGroupType = SingleSheetType.ReportGroupTypes(0)

            If myGroupType.ReportPanelTypes.Count <= 0 Then Exit Sub

            ' Now we have the group
            ' Set Panel
            myPanelType = myGroupType.ReportPanelTypes(0)

            ' The panel type carries the builder's cube name and query; its Text is set twice and
            ' ends as the builder's caption.
            myPanelType.Text = SingleFile.Name
            myPanelType.CubeName = Me.ParserBuilder.CubeName
            myPanelType.MDX = Me.ParserBuilder.MDX
            myPanelType.Text = Me.ParserBuilder.Caption

            ' Set Report
            CreateReport(SingleFile, _
                SheetTypes, New Cydalio.Solutions.LinkedParameters, String.Empty, False)

            ' The first sheet, group and panel of the file CreateReport has just built are read
            ' back by index.
            myReportSheet1 = SingleFile.ReportSheets(0)
            myGroup = myReportSheet1.ReportGroups(0)

            ' Now we have the panel.
            myPanel = myGroup.ReportPanels(0)

            ' Only a panel with a document has a file name for the builder to save into.
            If myPanel.Document Is Nothing Then Exit Sub

            Me.ParserBuilder.Save(myPanel.Document.FileName, True)
        Catch ex As Exception
        End Try
    End Sub

End Class
