' Hosts report panels on a sheet and manages what they show and run. Before the sheet closes, it
' offers to cancel queries that are still running. Items dropped on the current panel (a solution
' file or a data source) become that panel's content. Changes to the document event and the
' language are passed on to the panel contents. Each method walks OwnerDocument.MyReport.MyPanels
' or works on mvarCurrentPanel, and for each SmartPanel it looks only at the first entry in
' Object.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Document
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP

Public Class SheetSource
    Inherits Cydalio.Win.OLAP.Source.CVReportSheet

    ''' <summary>
    ''' Returns False only when the user declines to cancel. Every other path returns True,
    ''' including any exception, which the empty Catch swallows.
    ''' </summary>
    Public Overrides Function CanCloseContent() As Boolean
        Try
            If OwnerDocument Is Nothing Then Return True
            If OwnerDocument.MyReport Is Nothing Then Return True
            If OwnerDocument.MyReport.MyPanels.Count <= 0 Then Return True

            ' Stays False until the first query is cancelled, so the user is asked only once.
            ' Later running queries are cancelled without another prompt.
            Dim EnableCancel As Boolean = False
            For Each v As SmartPanelViewer In OwnerDocument.MyReport.MyPanels
                If v.MyPanels.Count <= 0 Then Continue For

                For Each P As SmartPanel In v.MyPanels
                    If P.Object.Count <= 0 Then Continue For

                    ' GetInterface is called with the interface's full name, which finds the
                    ' interface whether or not the object is directly typed as IQuery.
                    Dim iType As Type = P.Object(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).ToString())
                    If iType Is Nothing OrElse Not iType.IsInterface Then Continue For

                    Dim Query As IQuery = CType(P.Object(0), IQuery)
                    If Not Query.IsRunning Then Continue For

                    If Not EnableCancel Then
                        If MessageBox.Show("Do you want to cancel the running query?", _
                                           "PowerPanels", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Return False
                        End If
                    End If

                    ' The wait cursor and the status-bar progress text are shown only if the
                    ' hosting form exists. The status text also needs the form to implement
                    ' IStatusBar.
                    Dim f As Form = Me.FindForm()
                    If f IsNot Nothing Then
                        f.Cursor = Cursors.WaitCursor
                        Dim iStatus As Type = f.GetType.GetInterface(GetType(IStatusBar).ToString())
                        If iStatus IsNot Nothing AndAlso iStatus.IsInterface Then
                            CType(CObj(f), IStatusBar).SetPanelProgress("Cancelling the requested operation, please wait...", True)
                        End If
                    End If

                    Query.Cancel()
                    EnableCancel = True
                    If f IsNot Nothing Then f.Cursor = Cursors.Default
                    ' This leaves only the inner loop, so at most one query is cancelled per
                    ' viewer. For example, two viewers that each have a running query lead to one
                    ' prompt and two cancellations.
                    Exit For
                Next
            Next
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Lets the user pick a report panel type for the dropped solution file. If the dialog closes
    ''' without a selection, the panel is left unchanged.
    ''' </summary>
    Protected Overrides Sub DropItemOnCurrentPanel(ByVal MySource As Cydalio.Solutions.SolutionFile)
        Dim objSolution As Cydalio.Solutions.ReportPanelType = Nothing
        Using SelectDialog As New DialogSelectSolutionObject(Me.OwnerDocument, Me.ImageList, MySource)
            SelectDialog.ShowDialog(Me)
            If SelectDialog.IsSelected Then
                objSolution = SelectDialog.SolutionFact
            End If
        End Using
        If objSolution IsNot Nothing Then
            ' The source is set first, and then the panel is registered through AddPanelSource.
            mvarCurrentPanel.SetSource(objSolution)
            AddPanelSource(mvarCurrentPanel)
        End If
    End Sub

    ''' <summary>
    ''' Sources are chosen by their Type string. A null source or an empty Type returns at once.
    ''' </summary>
    Protected Overrides Sub DropItemOnCurrentPanel(ByVal MyDataObject As Cydalio.Solutions.DataSource)
        Dim oSource As Cydalio.Solutions.DataSource
        Dim Data As SQLData
        Dim oTable As SQLTable
        Dim oControl As Control
        Dim oSQLTable As SQLTable
        Dim oCubeInfo As Cydalio.Connectors.Olap.Cube
        Dim Panels As IPowerPanel
        Dim oParser As Cydalio.OlapParser.ParserBuilder
        Dim SourceType As String

        If MyDataObject Is Nothing Then Exit Sub
        oSource = MyDataObject
        If String.IsNullOrEmpty(oSource.Type) Then Exit Sub
        SourceType = oSource.Type.ToString()

        Select Case SourceType
            Case "MSSQL"
                Data = OpenDataSource(oSource)
                If Data Is Nothing Then Exit Sub
                ' On an empty panel, a new SQLTable is built for the opened table, initialized,
                ' and linked to the document and panel before it is added. The panel's source is
                ' set last.
                If mvarCurrentPanel.Object.Count = 0 Then
                    oTable = New SQLTable(Data.DataSource, Data.TableOwner, Data.Name)
                    oTable.Initialize()
                    oTable.OwnerDocument = Me.OwnerDocument
                    oTable.Panel = mvarCurrentPanel
                    mvarCurrentPanel.Object.Add(oTable)
                    mvarCurrentPanel.SetSource(oSource)
                ElseIf mvarCurrentPanel.Object.Count > 0 Then
                    oControl = CType(mvarCurrentPanel.Object(0), Control)
                    ' Select Case True runs the first case that holds. A control whose base type
                    ' is PivotTable hits the empty first case and is left as it is.
                    Select Case True
                        Case oControl.GetType.BaseType Is GetType(PivotTable)
                        ' Only an exact SQLTable type matches here, not a subclass. Such a table
                        ' reloads its fields from the newly opened table.
                        Case oControl.GetType Is GetType(SQLTable)
                            oSQLTable = CType(oControl, SQLTable)
                            oSQLTable.GetFields(Data.DataSource, Data.TableOwner, Data.Name)
                    End Select
                End If
            Case "MSOLAP"
                ' OLAP drops need a new power panel and a cube on the source. If either is
                ' missing, nothing is opened.
                Panels = CreatePowerPanel()
                If Panels Is Nothing Then Exit Sub
                oCubeInfo = oSource.Cube
                If oCubeInfo Is Nothing Then Exit Sub
                oParser = Nothing
                Using oBuilder As New OlapReportBuilder(Panels, oSource)
                    oBuilder.Initialize()
                    oBuilder.ShowDialog(Me)
                    If oBuilder.IsAccepted Then
                        oParser = oBuilder.Parser
                    End If
                End Using
                ' A parser exists only if the builder dialog was accepted. It gets the data source
                ' before it is opened on this sheet.
                If oParser Is Nothing Then Exit Sub
                oParser.SetDataSource(oSource)
                Me.OpenParser(oParser)
            Case "ODBC"
            Case "OLEDB"
            Case "ORACLE"
        End Select
    End Sub

    ''' <summary>
    ''' Setting the same value again does nothing. A new value is pushed to the first object of each
    ''' panel.
    ''' </summary>
    Public Overrides Property CurrentEvent() As CVDocumentEvents
        Get
            Return mvarCurrentEvent
        End Get
        Set(ByVal Value As CVDocumentEvents)
            If mvarCurrentEvent <> Value Then
                mvarCurrentEvent = Value
                If Me.OwnerDocument IsNot Nothing AndAlso Me.OwnerDocument.MyReport IsNot Nothing AndAlso Me.OwnerDocument.MyReport.MyPanels.Count > 0 Then
                    For Each v As SmartPanelViewer In Me.OwnerDocument.MyReport.MyPanels
                        If v.MyPanels Is Nothing OrElse v.MyPanels.Count <= 0 Then Continue For
                        For Each SP As SmartPanel In v.MyPanels
                            If SP.Object.Count <= 0 Then Continue For
                            Dim iType As Type = SP.Object(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).ToString())
                            If iType IsNot Nothing AndAlso iType.IsInterface Then
                                ' UserCancellation becomes True only for xCancel, and any other
                                ' event clears it to False.
                                CType(SP.Object(0), IQuery).UserCancellation = (mvarCurrentEvent = CVDocumentEvents.xCancel)
                            End If
                        Next
                    Next
                End If
            End If
        End Set
    End Property

    Public Overrides Sub ResetLanguage()

    End Sub

    ''' <summary>
    ''' The getter reads from OwnerDocument and does not check it for Nothing.
    ''' </summary>
    Public Overrides Property Languages() As Cydalio.Common.Constants.LanguageEnum
        Get
            Return Me.OwnerDocument.Languages
        End Get
        Set(ByVal Value As Cydalio.Common.Constants.LanguageEnum)
            If Me.OwnerDocument.MyReport IsNot Nothing AndAlso Me.OwnerDocument.MyReport.MyPanels.Count > 0 Then
                For Each v As SmartPanelViewer In Me.OwnerDocument.MyReport.MyPanels
                    If v.MyPanels Is Nothing OrElse v.MyPanels.Count <= 0 Then Continue For
                    For Each SP As SmartPanel In v.MyPanels
                        If SP.Object.Count <= 0 Then Continue For
                        ' Only panel objects that implement ILocalization get the document's
                        ' current language.
                        Dim iType As Type = SP.Object(0).GetType.GetInterface(GetType(Cydalio.Common.ILocalization).ToString())
                        If iType IsNot Nothing AndAlso iType.IsInterface Then
                            CType(SP.Object(0), ILocalization).SetCurrentLocalization(Me.OwnerDocument.Languages)
                        End If
                    Next
                Next
            End If
        End Set
    End Property
End Class
