' Ribbon handlers on the PowerPanels form export the current document to Excel or Reporting
' Services and mail it through Outlook, and a set of queries tells the solution side which
' documents are open in the DockingTabFill tabs. Each handler reads CurrentDocument, does nothing
' when it is Nothing, and casts it to CVMultiReport before making the export or mail call. The
' queries scan DockingTabFill.TabPages, skip pages that do not implement IBaseDocument, and
' compare each document's SolutionFile by folder or by full path. IsSolutionFileOpened also
' selects the matching tab, and OnCloseDocument removes it.
Imports Cydalio.Common.IO
Imports Cydalio.Common.Solutions
Imports Cydalio.Common.Services
Imports Cydalio.Common.Windows.Forms
Imports Cydalio.Common.Win.VisualBasic6
Imports Cydalio.Common.Win.ShellOperation
Imports Cydalio.Common.Security.Cryptography
Imports Cydalio.Common.DirectoryServices
Imports Cydalio.Common.Configuration
Imports Cydalio.OlapServer.BaseClasses
Imports Cydalio.OlapServer.Repositories

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Connection

Imports Cydalio.Solutions
Imports Cydalio.DBServer
Imports Cydalio.DBServer.Repositories

Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

#Region "Documents"

    Private Sub OnRBExportToExcel(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ' SaveAsExcel (the Options' "Don't show Save As Dialog."): the workbook goes straight into the workspace and is opened.
        Dim MyOpenInExcel As Boolean = SaveAsExcel
        ' CurrentDocument is Nothing when no document is active, so the export is then skipped
        ' without a message.
        Dim MyDocument As Cydalio.Win.OLAP.Source.IBaseDocument = Me.CurrentDocument
        If Not MyDocument Is Nothing Then
            ' This handler always passes False for MySelectedPanel, and the flag is handed on
            ' unchanged to ExportToExcel.
            ExportTable(MyDocument, False, MyOpenInExcel)
        End If
    End Sub

    Private Sub OnRBSaveAsMSReport(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyDocument As Cydalio.Win.OLAP.Source.IBaseDocument = Me.CurrentDocument
        If Not MyDocument Is Nothing Then
            ' The two-argument overload goes to Reporting Services, not Excel, and MySelectedPanel
            ' is again False.
            ExportTable(MyDocument, False)
        End If
    End Sub

    ''' <summary>
    ''' Exports the document to Excel: straight into the data folder and opened (MyOpenInExcel),
    ''' else saved where the user chooses.
    ''' </summary>
    Private Overloads Sub ExportTable(ByVal MyDocument As Cydalio.Win.OLAP.Source.IBaseDocument, ByVal MySelectedPanel As Boolean, ByVal MyOpenInExcel As Boolean)
        ' The second argument is inverted. With SaveAsExcel True, MyOpenInExcel is True and
        ' ExportToExcel receives False, and the reverse. A document that is not a CVMultiReport
        ' makes CType throw InvalidCastException here, so callers may pass only such documents.
        CType(MyDocument, Cydalio.Win.OLAP.Source.CVMultiReport).ExportToExcel(MySelectedPanel, Not MyOpenInExcel)
    End Sub

    ''' <summary>
    ''' Exports the document to Reporting Services.
    ''' </summary>
    Private Overloads Sub ExportTable(ByVal MyDocument As Cydalio.Win.OLAP.Source.IBaseDocument, ByVal MySelectedPanel As Boolean)
        ' The same cast rule as in the Excel overload applies, so any other IBaseDocument throws
        ' here.
        CType(MyDocument, Cydalio.Win.OLAP.Source.CVMultiReport).ExportToReportingServices(MySelectedPanel)
    End Sub

    Private Sub OnRBSendMailNative(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyDocument As Cydalio.Win.OLAP.Source.IBaseDocument = Me.CurrentDocument
        If Not MyDocument Is Nothing Then
            ' Native mail attaches the file the document writes for it.
            Dim MyFileName As String = CType(MyDocument, Cydalio.Win.OLAP.Source.CVMultiReport).GetNativeMailFile()
            ' A Nothing or empty path means the document produced no file, and no mail is started.
            If Not String.IsNullOrEmpty(MyFileName) Then
                Dim MyFileInfo As New System.IO.FileInfo(MyFileName)
                ' A path that names no existing file is dropped without a message, so the user
                ' sees nothing happen.
                If MyFileInfo.Exists Then
                    OutlookMail.SendMail(Me, MyFileInfo)
                End If
            End If
        End If
    End Sub

    Private Sub OnRBSendMailExcel(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyDocument As Cydalio.Win.OLAP.Source.IBaseDocument = Me.CurrentDocument
        If Not MyDocument Is Nothing Then
            ' Excel mail attaches the workbook the document writes for it.
            Dim MyFileName As String = CType(MyDocument, Cydalio.Win.OLAP.Source.CVMultiReport).GetExcelMailFile()
            If Not String.IsNullOrEmpty(MyFileName) Then
                Dim MyFileInfo As New System.IO.FileInfo(MyFileName)
                If MyFileInfo.Exists Then
                    ' These are the same checks as for native mail; only the source of the file
                    ' differs.
                    OutlookMail.SendMail(Me, MyFileInfo)
                End If
            End If
        End If
    End Sub

    Friend Function IsDocumentsOpened(Optional ByVal MyExcludeStartPage As Boolean = False) As Boolean Implements ISolutionClientObjects.IsDocumentsOpened
        ' No tabs at all means no document can be open.
        If DockingTabFill.TabPages.Count <= 0 Then
            IsDocumentsOpened = False
        Else
            ' When tabs exist but none is selected, the function still answers False, even if
            ' document tabs are present.
            If Not DockingTabFill.SelectedTab Is Nothing Then
                If MyExcludeStartPage Then
                    Dim MyTabPage As C1.Win.C1Command.C1DockingTabPage
                    Dim MyTypeValue As System.Type
                    Dim MyContainTabs As Boolean = False
                    For Each MyTabPage In DockingTabFill.TabPages
                        ' The interface is looked up by its full name string through reflection,
                        ' and a page whose type implements IBaseDocument yields a non-Nothing
                        ' Type.
                        MyTypeValue = MyTabPage.GetType.GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).ToString)
                        MyContainTabs = Not MyTypeValue Is Nothing
                        If MyContainTabs Then
                            Exit For
                        End If
                    Next
                    IsDocumentsOpened = MyContainTabs
                Else
                    ' Without the exclusion any selected tab counts, so the start page on its own
                    ' makes the answer True.
                    IsDocumentsOpened = True
                End If
            Else
                IsDocumentsOpened = False
            End If
        End If
    End Function

    Friend Function IsSolutionFileWiththisFolderOpened(ByRef MySolutionFolder As SolutionFolder) As Boolean
        If DockingTabFill.TabPages.Count <= 0 Then
            IsSolutionFileWiththisFolderOpened = False
        Else
            If Not DockingTabFill.SelectedTab Is Nothing Then
                Dim MyTabPage As C1.Win.C1Command.C1DockingTabPage
                Dim MyTypeValue As System.Type
                Dim MySolFile As SolutionFile
                Dim MyFoundSolution As Boolean = False

                For Each MyTabPage In DockingTabFill.TabPages
                    MyTypeValue = MyTabPage.GetType.GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).ToString)
                    If MyTypeValue Is Nothing Then
                        Continue For
                    End If
                    ' A document without a SolutionFile cannot match any folder and leaves the
                    ' flag False for this page.
                    MyFoundSolution = Not CType(MyTabPage, Cydalio.Win.OLAP.Source.IBaseDocument).SolutionFile Is Nothing
                    If MyFoundSolution Then
                        MySolFile = CType(MyTabPage, Cydalio.Win.OLAP.Source.IBaseDocument).SolutionFile
                        ' A folder counts as open when any document's solution file shares its
                        ' folder (its Location).
                        MyFoundSolution = MySolFile.Location = MySolutionFolder.DisplayLocation
                        If MyFoundSolution Then
                            Exit For
                        End If
                    End If
                Next

                ' The flag is overwritten on each document page, but the loop exits at the first
                ' match, so True here always means some document's Location equalled the folder's
                ' DisplayLocation.
                IsSolutionFileWiththisFolderOpened = MyFoundSolution
            Else
                IsSolutionFileWiththisFolderOpened = False
            End If
        End If
    End Function

    Friend Function IsSolutionFileOpened(ByRef MySolutionFile As SolutionFile) As Boolean Implements ISolutionClientObjects.IsSolutionFileOpened
        If DockingTabFill.TabPages.Count <= 0 Then
            IsSolutionFileOpened = False
        Else
            If Not DockingTabFill.SelectedTab Is Nothing Then
                Dim MyTabPage As C1.Win.C1Command.C1DockingTabPage
                Dim MyTypeValue As System.Type
                Dim MyFoundSolution As Boolean = False

                For Each MyTabPage In DockingTabFill.TabPages
                    MyTypeValue = MyTabPage.GetType.GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).ToString)
                    If MyTypeValue Is Nothing Then
                        Continue For
                    End If
                    MyFoundSolution = Not CType(MyTabPage, Cydalio.Win.OLAP.Source.IBaseDocument).SolutionFile Is Nothing
                    If MyFoundSolution Then
                        ' Files are matched by their full path (a report beside it in its folder is another file).
                        MyFoundSolution = CType(MyTabPage, Cydalio.Win.OLAP.Source.IBaseDocument).SolutionFile.FullName = MySolutionFile.FullName
                        If MyFoundSolution Then
                            ' Selecting the tab is a side effect, so asking whether a file is open
                            ' also brings its document to the front.
                            DockingTabFill.SelectedTab = MyTabPage
                            Exit For
                        End If
                    End If
                Next
                ' For example, with tabs for the start page and documents for files A and B,
                ' asking for B skips the start page, fails on A, matches B, selects B's tab and
                ' returns True. Asking for a file C returns False and leaves the selection
                ' unchanged.
                IsSolutionFileOpened = MyFoundSolution
            Else
                IsSolutionFileOpened = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Removes only the first tab whose solution file has the same full path; other matches stay
    ''' open.
    ''' </summary>
    Friend Sub OnCloseDocument(ByRef MySolutionFile As SolutionFile) Implements ISolutionClientObjects.OnCloseDocument
        Dim MyTabPage As C1.Win.C1Command.C1DockingTabPage = Nothing
        Dim MyFoundDocument As Boolean = False
        If DockingTabFill.TabPages.Count > 0 Then
            If Not DockingTabFill.SelectedTab Is Nothing Then
                For Each MyTabPage In DockingTabFill.TabPages
                    ' Pages that are no document (the start page) are passed over, as IsSolutionFileOpened passes them.
                    If TypeOf MyTabPage Is Cydalio.Win.OLAP.Source.IBaseDocument AndAlso Not CType(MyTabPage, Cydalio.Win.OLAP.Source.IBaseDocument).SolutionFile Is Nothing AndAlso CType(MyTabPage, Cydalio.Win.OLAP.Source.IBaseDocument).SolutionFile.GetType Is GetType(SolutionFile) Then
                        If CType(MyTabPage, Cydalio.Win.OLAP.Source.IBaseDocument).SolutionFile.FullName = MySolutionFile.FullName Then
                            MyFoundDocument = True
                            ' Exiting the loop keeps MyTabPage on the matching page. The removal
                            ' waits until after the loop because changing TabPages during the For
                            ' Each would break the enumeration.
                            Exit For
                        End If
                    End If
                Next

                ' When no match is found, MyTabPage still holds the last page enumerated, so it is
                ' the flag, not the Nothing check, that decides whether anything is removed.
                If MyFoundDocument AndAlso Not MyTabPage Is Nothing Then
                    DockingTabFill.TabPages.Remove(MyTabPage)
                End If
            End If
        End If
    End Sub

#End Region

End Class
