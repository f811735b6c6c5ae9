' Ribbon and menu handlers on the PowerPanels form that act on the current document, its current
' sheet and its current panel: opening new windows, refreshing, showing the comment explorer,
' switching explorer panels and renaming. Each handler reads CurrentDocument, CurrentSheet or
' CurrentPanel at the moment it runs, and most return quietly when one of them is Nothing. Several
' handlers are shared by more than one button and branch on the sender with Select Case True,
' where the first matching Case wins. While mvarFirstPass is set, explorer switching and renaming
' are ignored.
#Region " Imports "

Imports System.DirectoryServices


Imports C1.C1Excel
Imports C1.Win.C1Ribbon

Imports C1.C1Report.C1ReportSchema

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.SQL

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp

Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation

Imports Cydalio.ReportingServices

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Imports Cydalio.DBServer

Imports Cydalio.Solutions

Imports PowerPanels.Repositories


#End Region


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements ISegmentationControlEvents
    Implements ISQLTableEvents



#Region " New Window Commands "


    ''' <summary>
    ''' Handles two buttons. RSBNewWindow opens a separate PowerWindow built from the current
    ''' document's report sheet types, and RBNewWindowActiveReport leaves the work to the document's
    ''' own NewWindow. A sender matching neither button does nothing.
    ''' </summary>
    Private Sub OnRSBNewWindow(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim bDocument As IBaseDocument
        Dim fReportSheetPanel As PowerWindow
        Dim eReportSheetTypes As ReportSheetTypes
        Dim poDocument As IBaseDocument

        Dim poIPowerPanel As IPowerPanel

        If MySender Is Nothing Then Return

        Select Case True

            Case MySender Is Me.RSBNewWindow

                bDocument = Me.CurrentDocument

                If bDocument Is Nothing Then Return

                ' The current document must be a CVMultiReport here, because CType throws
                ' InvalidCastException for any other IBaseDocument.
                eReportSheetTypes = CType(bDocument, CVMultiReport).GetReportSheetTypes()

                ' When the document returns no sheet types, no window is opened.
                If eReportSheetTypes IsNot Nothing Then

                    ' The form passes itself as the IPowerPanel host of the new window.
                    poIPowerPanel = Me
                    fReportSheetPanel = New PowerWindow(poIPowerPanel, eReportSheetTypes)
                    fReportSheetPanel.Text = "New Report"

                    fReportSheetPanel.Show()

                End If

            Case MySender Is Me.RBNewWindowActiveReport

                poDocument = Me.CurrentDocument

                If poDocument Is Nothing Then Return

                poDocument.NewWindow()

        End Select

    End Sub

    ''' <summary>
    ''' Only the panel's first child control is passed with the event. A panel with no children is
    ''' skipped so that Controls(0) cannot throw.
    ''' </summary>
    Private Sub OnRBNewWindowActivePanel(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim roSmartPanel As SmartPanel
        Dim roBCSysDoc As IBaseDocument

        roBCSysDoc = Me.CurrentDocument

        If roBCSysDoc Is Nothing Then Return

        roSmartPanel = Me.CurrentPanel

        If roSmartPanel Is Nothing Then Return

        If roSmartPanel.Controls.Count = 0 Then Return

        'Raise the OnNewWindowActivePanel event for the panel...
        roBCSysDoc.OnRaiseCurrentEvent(CVDocumentEvents.OnNewWindowActivePanel, roSmartPanel.Controls(0))

    End Sub

    ''' <summary>
    ''' Copies the active sheet into a new tab. A one-item ReportSheetTypes holding that sheet's
    ''' type feeds a new DockMultiReport, which is added to DockingTabFill and selected.
    ''' </summary>
    Private Sub OnRBNewWindowActiveSheet(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim roBCSysDoc As IBaseDocument
        Dim eReportSheetType As ReportSheetType
        Dim ReportSheetHost As DockMultiReport
        Dim eReportSheetTypes As ReportSheetTypes
        Dim roIForm As System.Windows.Forms.Form


        roBCSysDoc = Me.CurrentDocument

        If roBCSysDoc Is Nothing Then Return

        ' Any exception while building or docking the tab is swallowed, so the user sees no error.
        Try
            Dim roCVReport As CVReportSheet = roBCSysDoc.CurrentSheet

            If roCVReport IsNot Nothing Then

                eReportSheetType = roCVReport.ReportSheetType

                If eReportSheetType IsNot Nothing Then

                    eReportSheetTypes = New ReportSheetTypes
                    eReportSheetTypes.Add(eReportSheetType)

                    ' IsDocumentChanged is True only while the tab is added and selected. It is
                    ' reset to False before BringToFront.
                    IsDocumentChanged = True

                    roIForm = Me

                    ReportSheetHost = New DockMultiReport(roIForm, eReportSheetTypes)
                    ReportSheetHost.Text = "New Report"

                    Me.DockingTabFill.Controls.Add(ReportSheetHost)

                    Me.DockingTabFill.SelectedTab = ReportSheetHost

                    IsDocumentChanged = False

                    ReportSheetHost.BringToFront()

                End If

            End If

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Copies the checkbox state to the document. With no open document, the change is not applied.
    ''' </summary>
    Private Sub OnRCBWindowAllowCascading(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim poDocument As IBaseDocument

        poDocument = Me.CurrentDocument

        If poDocument Is Nothing Then Return

        poDocument.AllowCascading = Me.rcbWindowAllowCascading.Checked

    End Sub


#End Region


#Region " Refresh Command "

    ''' <summary>
    ''' Refreshes at three scopes. RSBRefresh and RBRefreshDocument refresh the whole CVMultiReport,
    ''' RBRefreshSheet refreshes the form's current sheet, and RBRefreshPanel refreshes only the
    ''' current panel of that sheet.
    ''' </summary>
    Private Sub OnRSBRefresh(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim roBCSysDoc As IBaseDocument
        Dim roCV As CVReportSheet
        Dim roCVActive As CVReportSheet
        Dim roCSmartPanel As SmartPanel

        If MySender Is Nothing Then Return

        roBCSysDoc = Me.CurrentDocument

        If roBCSysDoc Is Nothing Then Return

        Select Case True

            Case MySender Is Me.RSBRefresh OrElse MySender Is Me.RBRefreshDocument

                ' The same CVMultiReport cast rule applies as in OnRSBNewWindow.
                CType(roBCSysDoc, CVMultiReport).RefreshAll()

            Case MySender Is Me.RBRefreshSheet

                roCV = Me.CurrentSheet

                If roCV Is Nothing Then Return

                roCV.Refresh()

            Case MySender Is Me.RBRefreshPanel

                roCVActive = Me.CurrentSheet

                If roCVActive Is Nothing Then Return

                roCSmartPanel = Me.CurrentPanel

                If roCSmartPanel Is Nothing Then Return

                roCVActive.RefreshAll(roCSmartPanel, False)

        End Select

    End Sub


    ''' <summary>
    ''' Returns with no effect when CommentExplorer is Nothing. Otherwise it makes the explorer
    ''' visible, brings it forward through ShowExplorer and then reinitialises its control state
    ''' with False.
    ''' </summary>
    Private Sub OnRBShowComments(ByVal MySender As Object, ByVal e As EventArgs)

        Dim roBCSysDoc As IBaseDocument = Me.CurrentDocument

        If CommentExplorer Is Nothing Then Return

        If Not CommentExplorer.Visible Then
            CommentExplorer.Visible = True
        End If

        Me.ShowExplorer(CommentExplorer)

        CommentExplorer.InitialiseControlState(False)

    End Sub

#End Region


#Region " Show / Hide "

    ''' <summary>
    ''' Clicks are ignored while mvarFirstPass is set.
    ''' </summary>
    Private Sub OnRBSolutionsExplorer(ByVal MySender As Object, ByVal e As System.EventArgs)

        If Not mvarFirstPass Then
            ' The navigation bar shows the explorer's panel.
            Me.ObjectExplorer.SelectedPanel = Me.C1PanelSolutions
        End If

    End Sub

    Private Sub OnRBReportingServicesExplorer(ByVal MySender As Object, ByVal e As System.EventArgs)

        If Not mvarFirstPass Then
            Me.ObjectExplorer.SelectedPanel = Me.C1PanelReportingServices
        End If

    End Sub

#End Region


    ''' <summary>
    ''' Reads the current name from the first header of the current panel or from the current sheet
    ''' text, offers it in DialogRename, and writes back only a new name that is non-empty and
    ''' different. String.Equals is ordinal, so changing "Sales" to "sales" is applied, while
    ''' "Sales" or an empty entry changes nothing.
    ''' </summary>
    Private Sub OnRename(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim roBCSysDoc As IBaseDocument
        Dim lsOldName As String
        Dim lsNewName As String
        Dim fRename As DialogRename

        If mvarFirstPass Then Return

        roBCSysDoc = Me.CurrentDocument

        If roBCSysDoc Is Nothing Then Return

        ' If the sender is neither rename source, the old name stays empty. The dialog still
        ' opens, but the write-back Select matches no case.
        lsOldName = String.Empty
        lsNewName = String.Empty

        Select Case True

            Case MySender Is Me.RBRenamePanel OrElse MySender Is Me.MenuRenamePanel

                lsOldName = roBCSysDoc.CurrentSheet.CurrentPanel.CPHeaders(0).Text

            Case MySender Is Me.RBRenameSheet

                lsOldName = roBCSysDoc.CurrentSheet.Text

        End Select

        ' The dialog is disposed in Finally even if ShowDialog throws, and NewName is read before
        ' that happens.
        fRename = New DialogRename(Me.ColorSchema, lsOldName, Nothing)
        Try
            fRename.ShowDialog(Me)
            If fRename.DialogOk Then
                lsNewName = fRename.NewName
            End If

        Finally
            If fRename IsNot Nothing Then
                fRename.Dispose()
            End If

        End Try


        ' Any exception while assigning the new name is swallowed.
        Try

            If Not String.IsNullOrEmpty(lsNewName) AndAlso Not String.Equals(lsNewName, lsOldName) Then

                Select Case True

                    Case MySender Is Me.RBRenamePanel OrElse MySender Is Me.MenuRenamePanel

                        roBCSysDoc.CurrentSheet.CurrentPanel.CPHeaders(0).Text = lsNewName

                    Case MySender Is Me.RBRenameSheet

                        roBCSysDoc.CurrentSheet.Text = lsNewName

                End Select

            End If

        Catch ex As Exception
        End Try

    End Sub

End Class
