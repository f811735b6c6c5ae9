' Each overload drops one kind of data item onto the sheet's current smart panel (a rank-and-trend
' table, SQL table, DAX table, web browser or report viewer) and then runs ExecuteSmartPanel on
' that panel asynchronously. mvarCurrentPanel is the shared state: every overload adds its control
' to it and passes it to BeginExecute, and most also store the data source in its Tag. The steps
' always run in the same order: configure the control, Initialize, DropTableOnSmartPanel, add it
' to Controls, check the type of the panel's first control, raise Executing, wait while pumping
' messages, then raise Executed.
Option Strict Off
Option Explicit On

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.CubeVertix
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap


Imports Cydalio.Olap

Imports C1.Win.C1Command

Imports Cydalio.Win.OLAP

Imports Microsoft


Partial Public MustInherit Class CVReportSheet
    Inherits C1DockingTabPage
    Implements IColorSchema
    Implements ILocalization

    ''' <summary>
    ''' Returns silently if the builder or its data source is Nothing. The query table comes from
    ''' GetQuery in CV mode and is only built when the source has a current cube.
    ''' </summary>
    Public Overridable Sub DropItemOnCurrentPanel(ByVal MyParserBuilder As RSData)

        Dim vbCube As Cydalio.Connectors.Olap.Cube

        Dim vbSolution As DataSource
        Dim MySrcTable As RankTrendTable

        Dim StatusIndicator As IAsyncResult
        Dim vbError As Cydalio.Common.ErrorInfo.ApplicationError

        If MyParserBuilder Is Nothing Then
            Exit Sub
        End If

        If MyParserBuilder.DataSource Is Nothing Then
            Exit Sub
        End If

        ' Is compares exact runtime types, so a data source whose class derives from DataSource
        ' also exits here.
        If Not MyParserBuilder.DataSource.GetType Is GetType(DataSource) Then
            Exit Sub
        End If

        vbSolution = MyParserBuilder.DataSource
        vbError = Nothing

        'Get the Cube from the data source
        vbCube = vbSolution.GetCurrentCube

        ' The cube is only checked for Nothing here. GetQuery receives the builder, not the cube.
        If Not vbCube Is Nothing Then

            'Create a Rank and Trend Table and place in the current Smart Panel
            MySrcTable = vbSolution.GetQuery(MyParserBuilder, QueryUsageMode.CV)

            If Not MySrcTable Is Nothing Then

                MySrcTable.ColorSchema = Me.ColorSchema
                MySrcTable.Initialize()
                MySrcTable.DropTableOnSmartPanel(mvarCurrentPanel)

                mvarCurrentPanel.Controls.Add(MySrcTable)
                mvarCurrentPanel.Tag = vbSolution

                ' BaseType matches only controls whose class derives directly from RankTrendTable.
                ' A plain RankTrendTable in Controls(0) does not trigger execution.
                If mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType.BaseType Is GetType(RankTrendTable) Then

                    RaiseDocumentEvent(CVDocumentEvents.Executing, Nothing)

                    ' The delegate runs ExecuteSmartPanel with the current panel, and
                    ' StatusIndicator tracks its completion.
                    StatusIndicator = BeginExecute(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

                    ' WaitOne(-1, False) waits with no timeout. Each pass therefore pumps pending
                    ' messages once, then blocks until the handle is signaled, and the loop ends
                    ' when IsAsyncProcessDone reports completion.
                    Do Until Me.IsAsyncProcessDone(StatusIndicator)
                        Application.DoEvents()
                        StatusIndicator.AsyncWaitHandle.WaitOne(-1, False)
                    Loop

                    ' Executed is raised only after the wait loop ends, so listeners see it after
                    ' ExecuteSmartPanel finishes.
                    RaiseDocumentEvent(CVDocumentEvents.Executed, Nothing)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds a new SQLTable from the data source, table name and schema name. Unlike the other
    ''' overloads, it copies no color schema.
    ''' </summary>
    Public Overridable Sub DropItemOnCurrentPanel(ByVal mySQLData As SQLData)

        'Create a SQL Table and place in the current Smart Panel

        Dim mySrcTable As SQLTable

        If mySQLData Is Nothing Then
            Exit Sub

        End If

        If mySQLData.DataSource Is Nothing Then
            Exit Sub

        End If


        mySrcTable = New SQLTable(mySQLData.DataSource, mySQLData.TableName, mySQLData.SchemaName)

        mySrcTable.Initialize()
        mySrcTable.DropTableOnSmartPanel(mvarCurrentPanel)

        mvarCurrentPanel.Controls.Add(mySrcTable)
        mvarCurrentPanel.Tag = mySQLData.DataSource


        Dim StatusIndicator As IAsyncResult

        ' The exact type match means a subclass of SQLTable in Controls(0) is not executed.
        If mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType Is GetType(SQLTable) Then

            RaiseDocumentEvent(CVDocumentEvents.Executing, Nothing)

            StatusIndicator = BeginExecute(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

            Do Until Me.IsAsyncProcessDone(StatusIndicator)
                Application.DoEvents()
                StatusIndicator.AsyncWaitHandle.WaitOne(-1, False)
            Loop

            RaiseDocumentEvent(CVDocumentEvents.Executed, Nothing)

        End If

    End Sub


    ''' <summary>
    ''' Unlike the SQL overload, this one does not create its table. It gets the table from the data
    ''' source through SelectTable.
    ''' </summary>
    Public Overridable Sub DropItemOnCurrentPanel(ByVal mySQLData As DAXData)

        'Create a DAX Table and place in the current Smart Panel

        Dim mySrcTable As DAXTable

        If mySQLData Is Nothing Then
            Exit Sub

        End If

        If mySQLData.DataSource Is Nothing Then
            Exit Sub

        End If

        ' CType throws an InvalidCastException when SelectTable returns an object that is not a
        ' DAXTable.
        mySrcTable = CType(mySQLData.DataSource.SelectTable(mySQLData.TableName), DAXTable)

        mySrcTable.ImageList16 = Me.ImageList16
        mySrcTable.ColorSchema = Me.ColorSchema
        mySrcTable.Culture = Me.Culture
        mySrcTable.Initialize()
        mySrcTable.DropTableOnSmartPanel(mvarCurrentPanel)

        ' Language is copied only when the sheet has a Localization object, and only after the
        ' table is already initialized and docked.
        If Not Me.Localization Is Nothing Then
            mySrcTable.Language = Me.Language
        End If

        mvarCurrentPanel.Controls.Add(mySrcTable)
        mvarCurrentPanel.Tag = mySQLData.DataSource


        Dim StatusIndicator As IAsyncResult

        ' Accepts either an exact DAXTable or a class derived directly from it.
        If mvarCurrentPanel.Controls.Count > 0 AndAlso (mvarCurrentPanel.Controls(0).GetType Is GetType(DAXTable) OrElse mvarCurrentPanel.Controls(0).GetType.BaseType Is GetType(DAXTable)) Then

            RaiseDocumentEvent(CVDocumentEvents.Executing, Nothing)

            StatusIndicator = BeginExecute(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

            Do Until Me.IsAsyncProcessDone(StatusIndicator)
                Application.DoEvents()
                StatusIndicator.AsyncWaitHandle.WaitOne(-1, False)
            Loop

            RaiseDocumentEvent(CVDocumentEvents.Executed, Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Returns silently on a Nothing URI. The browser finds its address in its own Tag, and the
    ''' panel's Tag is left unchanged.
    ''' </summary>
    Public Overridable Sub DropItemOnCurrentPanel(ByVal myURI As System.Uri)

        Dim myWebBrowser As WebBrowserSource

        If myURI Is Nothing Then
            Exit Sub

        End If


        myWebBrowser = New WebBrowserSource

        myWebBrowser.Tag = myURI
        myWebBrowser.Initialize()
        myWebBrowser.DropTableOnSmartPanel(mvarCurrentPanel)

        mvarCurrentPanel.Controls.Add(myWebBrowser)

        Dim StatusIndicator As IAsyncResult

        If mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType Is GetType(WebBrowserSource) Then

            RaiseDocumentEvent(CVDocumentEvents.Executing, Nothing)

            StatusIndicator = BeginExecute(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

            Do Until Me.IsAsyncProcessDone(StatusIndicator)
                Application.DoEvents()
                StatusIndicator.AsyncWaitHandle.WaitOne(-1, False)
            Loop

            RaiseDocumentEvent(CVDocumentEvents.Executed, Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Both the server URL and the report path must be non-empty, or the method returns without
    ''' doing anything.
    ''' </summary>
    Public Overridable Sub DropReportPageOnCurrentPanel(ByVal MyServerURL As String, ByVal MyReportPath As String)

        'Create a Report Viewer and place in the current Smart Panel

        Dim MySrcTable As ReportViewerSource

        If String.IsNullOrEmpty(MyServerURL) Then
            Exit Sub

        End If

        If String.IsNullOrEmpty(MyReportPath) Then
            Exit Sub

        End If

        ' Any exception from construction, initialization, docking or execution is caught and
        ' discarded. If one is thrown after Executing is raised, Executed is never raised.
        Try
            MySrcTable = New ReportViewerSource(MyServerURL, MyReportPath)

            If Not MySrcTable Is Nothing Then

                MySrcTable.Initialize()
                MySrcTable.DropTableOnSmartPanel(mvarCurrentPanel)

                mvarCurrentPanel.Controls.Add(MySrcTable)

                Dim StatusIndicator As IAsyncResult

                ' Only an exact ReportViewerSource in Controls(0) starts execution.
                If mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType Is GetType(ReportViewerSource) Then

                    RaiseDocumentEvent(CVDocumentEvents.Executing, Nothing)

                    StatusIndicator = BeginExecute(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

                    Do Until Me.IsAsyncProcessDone(StatusIndicator)
                        Application.DoEvents()
                        StatusIndicator.AsyncWaitHandle.WaitOne(-1, False)
                    Loop

                    RaiseDocumentEvent(CVDocumentEvents.Executed, Nothing)

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub


End Class
