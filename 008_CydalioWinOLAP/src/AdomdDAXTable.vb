' Runs a DAX command against Analysis Services through ADOMD.NET and loads the result into the
' inherited grid. There are two load paths. ExecuteQuery runs the command synchronously. The
' ExecuteComplete handler loads a reader delivered by an AdomdDAXResult. Both paths build the same
' layout: row 0 holds the column names from the reader's schema table, column 0 holds each data
' row's 1-based number, and the fields fill columns 1 onward. Progress and failures reach
' listeners through OnPropertyChanged with DAXTableEvents values, and the asynchronous handlers
' also keep IsBusy in step. The Languages property picks a culture, and ResetLanguage applies it
' to the PowerPanels resources.
Imports System.Globalization

Imports Microsoft.AnalysisServices.AdomdClient

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

Imports Cydalio.Common.Constants
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Solutions.Olap

Public Class AdomdDAXTable
    Inherits DAXTable

#Region " Class Factory Functions "
    ''' <summary>
    ''' The constructors are private, so callers obtain instances only through these factory
    ''' overloads.
    ''' </summary>
    Public Shared Overloads Function CreateInstance(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MyDAXCommand As String) As DAXTable
        Return New AdomdDAXTable(MyDataSource, MyDAXCommand)
    End Function

    ''' <summary>
    ''' Copies the data source and command text, then the colour schema and clones of the pivot
    ''' styles. The new table's pivot list is cleared and refilled only when the source has at least
    ''' one style; otherwise the new table keeps its own list unchanged.
    ''' </summary>
    Public Shared Overloads Function CreateInstance(ByVal MySource As DAXTable) As DAXTable
        Dim myMDXTable As AdomdDAXTable

        myMDXTable = New AdomdDAXTable(MySource.QueryDataSource, MySource.CommandText)
        With MySource
            myMDXTable.ColorSchema = .ColorSchema
        End With
        If MySource.PivotStyles.Count > 0 Then
            myMDXTable.PivotStyles.Clear()
            For Each cPivot As PivotStyle In MySource.PivotStyles
                myMDXTable.PivotStyles.Add(cPivot.Clone)
            Next
        End If
        Return myMDXTable
    End Function

    ''' <summary>
    ''' Delegates to the DAXQuery constructor, which also copies the query's usage mode.
    ''' </summary>
    Public Shared Overloads Function CreateInstance(ByVal MySource As DAXQuery) As DAXTable
        Return New AdomdDAXTable(MySource)
    End Function
#End Region

#Region " New / Dispose "
    Private Sub New(ByVal MyDataSource As DataSource, ByVal MyDAXCommand As String)
        MyBase.New()
        mvarDataSource = MyDataSource
        mvarDAXCommand = MyDAXCommand
    End Sub

    Private Sub New(ByVal MySource As DAXQuery)
        MyBase.New(MySource)
        mvarDataSource = MySource.DataSource
        mvarDAXCommand = MySource.DAXCommand
        QueryUsageMode = MySource.QueryUsageMode
    End Sub

    ''' <summary>
    ''' Exits without any event when there is no data source or CommandText is Nothing or empty. A
    ''' CommandTimeout of 0 lets the command wait with no time limit.
    ''' </summary>
    Public Overrides Sub ExecuteQuery()
        If mvarDataSource Is Nothing Then Exit Sub
        If String.IsNullOrEmpty(Me.CommandText) Then Exit Sub

        Dim myMDXCommand As AdomdCommand = Nothing
        Dim myMDXConnection As AdomdConnection = Nothing
        Dim myMDXDataReader As AdomdDataReader = Nothing

        Dim myAppError As ApplicationError = Nothing

        ' EndUpdate sits outside the Try, so it runs after both a successful load and any caught
        ' exception, keeping the update pair balanced.
        Me.BeginUpdate()
        Try
            Me.PrepareTableStyles()

            ' The connection variable is always Nothing at this point, so every call opens a new
            ' connection and closes it again after the load.
            If myMDXConnection Is Nothing Then
                myMDXConnection = New AdomdConnection
                ' An empty connection string is filled in by the database object before the
                ' connection opens.
                If Me.Cube.Database.ConnectionString = "" Then
                    Me.Cube.Database.SetCurrentDatabaseConnectString()
                End If
                myMDXConnection.ConnectionString = Me.Cube.Database.ConnectionString
                myMDXConnection.Open()
            End If

            If myMDXConnection.State = ConnectionState.Closed _
                OrElse myMDXConnection.State = ConnectionState.Broken Then
                myMDXConnection.Open()
            End If

            ' If the connection did not reach Open, no reader is created and the block below
            ' leaves the grid as it was.
            If myMDXConnection.State = ConnectionState.Open Then
                myMDXCommand = New AdomdCommand(Me.CommandText, myMDXConnection)
                myMDXCommand.CommandType = CommandType.Text
                myMDXCommand.CommandTimeout = 0

                myMDXDataReader = myMDXCommand.ExecuteReader
            End If

            If myMDXDataReader IsNot Nothing Then
                Dim myDataTable As DataTable

                ' The schema table holds one row per result column, with the column name in its
                ' first item. For example, a 3-column result gives Cols.Count = 4, with column 0
                ' reserved for row numbers.
                myDataTable = myMDXDataReader.GetSchemaTable

                Me.Cols.Count = myDataTable.Rows.Count + 1
                ' Resetting Rows.Count to 1 discards every data row from a previous load and keeps
                ' only the header row.
                Me.Rows.Count = 1
                Me.Rows.Fixed = 1
                Me.Cols.Fixed = 1

                Me.Styles.Fixed.MergeWith(Me.Styles("FixedRowHeaderStyle"))

                For k As Integer = 1 To Me.Cols.Count - 1
                    Me.Cols(k).Style = Me.Styles("DataStyle")
                Next

                Dim i As Integer = 0
                Dim j As Integer = 1

                ' Header names go into row 0 at columns 1 to n, matching the n+1 offset used for
                ' field values below.
                For Each row As DataRow In myDataTable.Rows
                    Me(i, j) = row.Item(0).ToString
                    j += 1
                Next
                j = 1
                ' Each Read appends one grid row. For the first record, Rows.Count goes from 1 to
                ' 2, so it lands in row 1, and column 0 receives the value 1.
                While myMDXDataReader.Read()
                    Me.Rows.Count += 1
                    Me(Me.Rows.Count - 1, 0) = Me.Rows.Count - 1
                    For n As Integer = 0 To myMDXDataReader.FieldCount - 1
                        Me(Me.Rows.Count - 1, n + 1) = myMDXDataReader(n)
                    Next
                End While
            End If
            If myMDXCommand IsNot Nothing Then myMDXCommand.Dispose()
            If myMDXConnection IsNot Nothing AndAlso _
                    myMDXConnection.State = ConnectionState.Open Then _
                myMDXConnection.Close()
        Catch exAdomdError As AdomdErrorResponseException
            ' Every branch builds the same SQL-type ApplicationError, so the error code does not
            ' change what listeners receive.
            Select Case exAdomdError.ErrorCode

                Case -2001073920
                    myAppError = New ApplicationError( _
                                                        ErrorTypeEnum.SQL, _
                                                        ErrorSeverityEnum.Error, _
                                                        exAdomdError, _
                                                        Me.GetType.Name)
                Case -2147217900
                    myAppError = New ApplicationError( _
                                                        ErrorTypeEnum.SQL, _
                                                        ErrorSeverityEnum.Error, _
                                                        exAdomdError, _
                                                        Me.GetType.Name)
                Case Else
                    myAppError = New ApplicationError( _
                                                        ErrorTypeEnum.SQL, _
                                                        ErrorSeverityEnum.Error, _
                                                        exAdomdError, _
                                                        Me.GetType.Name)
            End Select
            myMDXDataReader = Nothing
        Catch exAdomdConnection As AdomdConnectionException
            myAppError = New ApplicationError( _
                                                ErrorTypeEnum.SQL, _
                                                ErrorSeverityEnum.Error, _
                                                exAdomdConnection, _
                                                Me.GetType.Name)
            myMDXDataReader = Nothing
        Catch exAdomd As AdomdException
            myAppError = New ApplicationError( _
                                                ErrorTypeEnum.SQL, _
                                                ErrorSeverityEnum.Error, _
                                                exAdomd, _
                                                Me.GetType.Name)
            myMDXDataReader = Nothing
        Catch ex As Exception
            myAppError = New ApplicationError( _
                                                ErrorTypeEnum.SQL, _
                                                ErrorSeverityEnum.Error, _
                                                ex, _
                                                Me.GetType.Name)
            myMDXDataReader = Nothing
        End Try
        Me.EndUpdate()
        ' The error is raised only after EndUpdate, so listeners see the grid in its final state;
        ' at most one error event is raised per call.
        If myAppError IsNot Nothing Then Me.OnPropertyChanged(Me, DAXTableEvents.ExecutionError, myAppError)
    End Sub

    ''' <summary>
    ''' Nothing or an empty string leaves the stored command untouched and runs nothing; any other
    ''' value replaces it before running.
    ''' </summary>
    Public NotOverridable Overrides Sub ExecuteQuery(ByVal MyMdxCommand As String)
        Dim myIsEmpty As Boolean = String.IsNullOrEmpty(MyMdxCommand)
        If myIsEmpty Then
            Exit Sub
        Else
            mvarDAXCommand = MyMdxCommand
            Me.ExecuteQuery()
        End If
    End Sub
#End Region

#Region " Private Event Handlers "
#Region " Respond to Query Events "
    ''' <summary>
    ''' Because the field is declared WithEvents, assigning a new result through the property
    ''' detaches the Handles methods below from the previous object and attaches them to the new
    ''' one.
    ''' </summary>
    Private WithEvents mvarAdomdDAXResult As AdomdDAXResult

    ''' <summary>
    ''' Gets or sets the AdomdDAXResult object whose query events this table handles.
    ''' </summary>
    ''' <value>The ADOMD DAX result.</value>
    ''' <returns>A AdomdDAXResult object.</returns>
    Public Overloads Property AdomdDAXResult() As AdomdDAXResult
        Get
            Return mvarAdomdDAXResult
        End Get
        Set(ByVal value As AdomdDAXResult)
            mvarAdomdDAXResult = value
        End Set
    End Property


    Private Sub mvarAdomdDAXResult_ExecuteCancelled(ByRef MyCPAsynQuery As Connectors.Olap.IMDXResult) _
        Handles mvarAdomdDAXResult.ExecuteCancelled
        Dim myTable As DAXTable = Me
        Me.IsBusy = False
        Me.OnPropertyChanged(myTable, DAXTableEvents.ExecutionCancelled, Nothing)
    End Sub

    Private Sub mvarAdomdDAXResult_ExecuteCancelling(ByRef MyCPAsynQuery As Connectors.Olap.IMDXResult) _
        Handles mvarAdomdDAXResult.ExecuteCancelling
        Dim myTable As DAXTable = Me
        ' Busy is cleared as soon as cancelling starts, before ExecutionCancelled arrives.
        Me.IsBusy = False
        Me.OnPropertyChanged(myTable, DAXTableEvents.ExecutionCancelling, Nothing)
    End Sub

    ''' <summary>
    ''' IsBusy is cleared before any guard, so it resets even when the result is ignored. Only a
    ''' cancelled query raises an event on the early exits; a missing, disposed, result-less or
    ''' non-reader query ends silently.
    ''' </summary>
    Private Sub mvarAdomdDAXResult_ExecuteComplete(ByRef MyCPAsynQuery As Connectors.Olap.IMDXResult) _
        Handles mvarAdomdDAXResult.ExecuteComplete

        Me.IsBusy = False

        If MyCPAsynQuery Is Nothing Then Exit Sub
        If MyCPAsynQuery.IsDisposed Then Exit Sub

        If MyCPAsynQuery.IsCancelled Then
            Me.OnPropertyChanged(CType(Me, DAXTable), DAXTableEvents.ExecutionCancelled, Nothing)
            Exit Sub
        End If

        If MyCPAsynQuery.Result Is Nothing Then Exit Sub

        Dim myDAXResult As AdomdDataReader

        ' The exact-type comparison accepts only an AdomdDataReader itself, not a type derived
        ' from it.
        If MyCPAsynQuery.Result.GetType IsNot GetType(AdomdDataReader) Then Exit Sub

        ' ExecutionCompleted is raised before the rows load. DisplayedCellset follows after
        ' EndUpdate, even if loading threw.
        Me.OnPropertyChanged(CType(Me, DAXTable), DAXTableEvents.ExecutionCompleted, Nothing)
        Me.BeginUpdate()
        ' Builds the same layout as ExecuteQuery. Any exception is swallowed here, so a partly
        ' loaded grid can follow and no ExecutionError is raised; DisplayedCellset is still raised
        ' afterwards.
        Try
            myDAXResult = CType(MyCPAsynQuery.Result, AdomdDataReader)
            Dim myDataTable As DataTable

            myDataTable = myDAXResult.GetSchemaTable

            Me.Cols.Count = myDataTable.Rows.Count + 1
            Me.Rows.Count = 1
            Me.Rows.Fixed = 1
            Me.Cols.Fixed = 1

            Me.Styles.Fixed.MergeWith(Me.Styles("FixedRowHeaderStyle"))

            For k As Integer = 1 To Me.Cols.Count - 1
                Me.Cols(k).Style = Me.Styles("DataStyle")
            Next

            Dim i As Integer = 0
            Dim j As Integer = 1

            For Each row As DataRow In myDataTable.Rows
                Me(i, j) = row.Item(0).ToString
                j += 1
            Next
            j = 1
            While myDAXResult.Read()
                Me.Rows.Count += 1
                Me(Me.Rows.Count - 1, 0) = Me.Rows.Count - 1
                For n As Integer = 0 To myDAXResult.FieldCount - 1
                    Me(Me.Rows.Count - 1, n + 1) = myDAXResult(n)
                Next
            End While

        Catch ex As Exception
        End Try
        Me.EndUpdate()
        Me.OnPropertyChanged(CType(Me, DAXTable), DAXTableEvents.DisplayedCellset, Nothing)
    End Sub

    ''' <summary>
    ''' Cancellation takes precedence over the error. A cancelled query reports ExecutionCancelled,
    ''' and otherwise the query's LastError becomes the event payload.
    ''' </summary>
    Private Sub mvarAdomdDAXResult_ExecuteError(ByRef MyCPAsynQuery As Connectors.Olap.IMDXResult) _
        Handles mvarAdomdDAXResult.ExecuteError
        Dim myIsCancelled As Boolean

        Me.IsBusy = False

        myIsCancelled = MyCPAsynQuery.IsCancelled

        If myIsCancelled Then
            Me.OnPropertyChanged(CType(Me, DAXTable), DAXTableEvents.ExecutionCancelled, Nothing)
            Exit Sub
        End If

        Me.OnPropertyChanged(CType(Me, DAXTable), DAXTableEvents.ExecutionError, MyCPAsynQuery.LastError)
    End Sub

    ''' <summary>
    ''' IsBusy stays True until one of the cancelling, cancelled, complete or error handlers clears
    ''' it.
    ''' </summary>
    Private Sub mvarAdomdDAXResult_ExecuteStart(ByRef MyCPAsynQuery As Connectors.Olap.IMDXResult) _
         Handles mvarAdomdDAXResult.ExecuteStart
        Me.IsBusy = True
        Me.OnPropertyChanged(CType(Me, DAXTable), DAXTableEvents.ExecutingQuery, Nothing)
    End Sub
#End Region
#End Region

#Region " Public Functions/Subs "
    ''' <summary>
    ''' Only a missing culture is replaced here. The resource class's Culture is then set to the
    ''' chosen culture, so later resource lookups use it.
    ''' </summary>
    Public Overrides Sub ResetLanguage()
        If mvarCulture Is Nothing Then
            mvarCulture = CultureInfo.CurrentCulture
            mvarCulture = CultureInfo.CreateSpecificCulture("")
        End If

        My.Resources.PowerPanels.Culture = mvarCulture
    End Sub
#End Region

#Region " Public Properties "
    Private mvarLanguage As LanguageEnum

    Private mvarCulture As CultureInfo


    ''' <summary>
    ''' The setter acts only when the value changes. Assigning the current value again does not call
    ''' ResetLanguage.
    ''' </summary>
    Public Overrides Property Languages() As LanguageEnum
        Get
            Return mvarLanguage
        End Get
        Set(ByVal value As LanguageEnum)
            Dim IsDiff As Boolean
            If mvarLanguage <> value Then

                IsDiff = True
            End If

            If IsDiff Then
                mvarLanguage = value

                ' The culture falls back to the current culture when none is set, which covers
                ' language values that the Select below does not handle.
                If mvarCulture Is Nothing Then mvarCulture = CultureInfo.CurrentCulture

                ' English and Croatian each map to a specific culture. Any other value keeps the
                ' existing culture, and ResetLanguage then applies whichever culture is selected.
                Select Case mvarLanguage
                    Case LanguageEnum.English
                        mvarCulture = CultureInfo.CreateSpecificCulture("")
                    Case LanguageEnum.Croatian
                        mvarCulture = CultureInfo.CreateSpecificCulture("hr-HR")
                End Select

                Me.ResetLanguage()
            End If
        End Set
    End Property

#End Region

End Class
