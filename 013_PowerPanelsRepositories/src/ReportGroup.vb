' Models one node in a tree of report groups whose data lives on a database server reached through
' stored procedures on the repository's server object. ReportGroups and Reports load their rows on
' first access and keep them until Refresh clears them. AddReport and AddReportGroup make two
' round trips: an insert that returns the new GUID in an output parameter, then a read of that
' row. The new entity is merged into the cached collection. Rename and Delete run a single
' non-query. Every server method reports failure by returning Nothing or False, sets the ByRef
' error only when the server returned LastError, and swallows exceptions.
Option Explicit On

Imports PowerPanels.DBServers
Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.DBServer

Partial Public Class ReportGroup
    Inherits BaseObject
    Implements IReportGroup

    'local variable(s) to hold property value(s)
    Private mvarParent As ReportGroup
    ''' <summary>
    ''' Cache of child groups, created on first access of ReportGroups and filled from the server
    ''' only while it is empty.
    ''' </summary>
    Private mvarReportGroups As ReportGroups
    ''' <summary>
    ''' Cache of this group's reports, loaded on the same rule as mvarReportGroups.
    ''' </summary>
    Private mvarReports As Reports
    ''' <summary>
    ''' Set to True by the constructor; the code shown never reads it.
    ''' </summary>
    Private mvarIsValid As Boolean

    ''' <summary>
    ''' A root group has no parent (Nothing).
    ''' </summary>
    Friend Sub New(ByVal MyRepository As PowerPanelsRepository, ByVal MyParent As ReportGroup, ByVal MyGroupGUID As Object)
        MyBase.New(MyRepository, MyGroupGUID)
        ' A Nothing parent makes this a root: Parent then returns Me, and FullName starts from the
        ' repository's DisplayName instead of another group.
        mvarParent = MyParent
        mvarIsValid = True
    End Sub

    ''' <summary>
    ''' Empties both caches but keeps the collection objects, so the next ReportGroups or Reports
    ''' access sees Count 0 and reloads from the server. Caches that were never created stay
    ''' Nothing, and this group's own name and description are not reread.
    ''' </summary>
    Public Overrides Sub Refresh()
        If Not mvarReportGroups Is Nothing Then mvarReportGroups.Clear()
        If Not mvarReports Is Nothing Then mvarReports.Clear()
    End Sub
    ''' <summary>
    ''' Returns Me rather than Nothing for a root, so callers can walk upward until Parent Is Me, as
    ''' FullName does.
    ''' </summary>
    Public ReadOnly Property Parent() As ReportGroup
        Get
            If Not mvarParent Is Nothing Then
                Return mvarParent
            Else
                Return Me
            End If
        End Get
    End Property
    ''' <summary>
    ''' Builds the path recursively with backslashes. For example, a child group "Monthly" under the
    ''' root "Sales" in a repository displayed as "Main" yields "Main\Sales\Monthly". The path is
    ''' computed on every call, so a rename shows up in all descendants at once.
    ''' </summary>
    Public ReadOnly Property FullName() As String Implements IReportGroup.FullName
        Get
            If Not Me.Parent Is Me Then
                Return Me.Parent.FullName & "\" & Me.ObjectName
            Else
                Return CType(Me.Repository, PowerPanelsRepository).DisplayName & "\" & Me.ObjectName
            End If
        End Get
    End Property
    Public ReadOnly Property ReportGroups() As ReportGroups Implements IReportGroup.ReportGroups
        Get
            If mvarReportGroups Is Nothing Then
                mvarReportGroups = New ReportGroups
            End If

            'we did not call the methods to load the collection yet, so just in case, check one property to see if the object is set
            If mvarReportGroups.Count <= 0 Then
                'load the collection
                Try
                    ' A group with no subgroups stays empty, so every access runs
                    ' SelectChildReportGroups again. Any exception ends the load without a
                    ' trace and clears the rows added before it, so the next access loads
                    ' them again.
                    Dim MyParams As New List(Of PPParameter)
                    ' The caller's GUID goes with every call, and this group's own GUID as
                    ' @parentGUID selects its direct children; the @success output is not read
                    ' here.
                    MyParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Me.UserGUID))
                    MyParams.Add(New PPParameter("@parentGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, mvarObjectGUID))
                    MyParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                    Dim MyReturn As PPReturn = CType(CType(MyBase.Repository, PowerPanelsRepository).Server, CPServer).ExecuteReader("SelectChildReportGroups", MyParams)
                    If Not MyReturn Is Nothing AndAlso MyReturn.IsDataAvailable Then
                        Dim Entity As ReportGroup
                        Dim Row As DataRow
                        For Each Row In MyReturn.DataTable.Rows
                            ' Row columns used are 0 for the GUID, 2 for the name, 3 for the
                            ' description and 4 for the creation date; column 1 is not read. Each
                            ' child gets Me as its parent, so its FullName extends this one.
                            Entity = New ReportGroup(CType(CType(MyBase.Repository, PowerPanelsRepository), PowerPanelsRepository), Me, Row.Item(0))
                            ' A DBNull name or description makes the cast to String throw, so one
                            ' such row leaves the whole child list empty.
                            Entity.ObjectName = CType(Row.Item(2), String)
                            Entity.Description = CType(Row.Item(3), String)
                            Entity.CreationDate = CDate(Row.Item(4))
                            mvarReportGroups.Add(Entity)
                        Next
                    End If
                Catch ex As Exception
                    mvarReportGroups.Clear()
                End Try
            End If
            Return mvarReportGroups
        End Get
    End Property
    Public ReadOnly Property Reports() As Reports Implements IReportGroup.Reports
        Get
            If mvarReports Is Nothing Then
                mvarReports = New Reports
            End If

            'we did not call the methods to load the collection yet, so just in case, check one property to see if the object is set
            If mvarReports.Count <= 0 Then
                'load the collection
                Try
                    Dim MyParams As New List(Of PPParameter)
                    MyParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Me.UserGUID))
                    ' This group's GUID as @groupGUID selects the reports filed directly in it.
                    MyParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, mvarObjectGUID))
                    MyParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                    Dim MyReturn As PPReturn = CType(CType(MyBase.Repository, PowerPanelsRepository).Server, CPServer).ExecuteReader("SelectReportsByGroupGUID", MyParams)
                    If Not MyReturn Is Nothing AndAlso MyReturn.IsDataAvailable Then
                        Dim Entity As Report
                        Dim Row As DataRow
                        For Each Row In MyReturn.DataTable.Rows
                            ' Report columns are 0 for the GUID, 2 for the name, 3 for the
                            ' description, 4 for the command and 5 for the creation date; each
                            ' report is given this group as its owner.
                            Entity = New Report(Me, Row.Item(0))
                            Entity.ObjectName = CType(Row.Item(2), String)
                            Entity.Description = CType(Row.Item(3), String)
                            Entity.Command = CType(Row.Item(4), String)
                            Entity.CreationDate = CDate(Row.Item(5))
                            mvarReports.Add(Entity)
                        Next
                    End If
                Catch ex As Exception
                    mvarReports.Clear()
                End Try
            End If
            Return mvarReports
        End Get
    End Property
    ''' <summary>
    ''' Returns the stored report as read back from the server, or Nothing on any failure. Callers
    ''' should preset MyError, because it is left unchanged when an exception occurs or the server
    ''' gives no LastError.
    ''' </summary>
    Public Function AddReport(ByVal MyName As String, ByVal MyCommand As String, ByRef MyError As ErrorInfo.ApplicationError, Optional ByVal MyDescription As String = "") As Report
        Try
            Dim MyParams As New List(Of PPParameter)
            MyParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Me.UserGUID))
            MyParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, mvarObjectGUID))
            MyParams.Add(New PPParameter("@reportName", SqlDbType.VarChar, 100, ParameterDirection.Input, MyName))
            ' Integer.MaxValue as the size lets the command text be of any length, while the name
            ' and description are bounded at 100 and 500.
            MyParams.Add(New PPParameter("@command", SqlDbType.VarChar, Integer.MaxValue, ParameterDirection.Input, MyCommand))
            MyParams.Add(New PPParameter("@description", SqlDbType.VarChar, 500, ParameterDirection.Input, MyDescription))
            ' The server fills this output parameter with the new report's GUID, which is read
            ' once the insert reports success.
            MyParams.Add(New PPParameter("@reportGUID", SqlDbType.UniqueIdentifier, 1, ParameterDirection.Output, Guid.Empty))
            MyParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            Dim MyReturn As PPReturn = CType(CType(MyBase.Repository, PowerPanelsRepository).Server, CPServer).ExecuteNonQuery("AddReport", MyParams)
            If Not MyReturn Is Nothing AndAlso MyReturn.IsSucess Then
                ' If the output comes back as DBNull, the cast to Guid throws and the method
                ' returns Nothing without setting MyError.
                Dim MyGUID As Guid = CType(MyReturn.Parameters.Item("@reportGUID").Value, Guid)
                'now read it
                MyReturn = Nothing
                ' The parameter list is reused for the read-back, so it is emptied first to keep
                ' the insert's parameters from being sent again.
                MyParams.Clear()
                MyParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Me.UserGUID))
                MyParams.Add(New PPParameter("@reportGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, MyGUID))
                MyParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                ' From here on MyReturn holds the read's result, so an error reported below comes
                ' from this read and not from the insert.
                MyReturn = CType(CType(MyBase.Repository, PowerPanelsRepository).Server, CPServer).ExecuteReader("SelectReportByReportGUID", MyParams)
                If Not MyReturn Is Nothing AndAlso MyReturn.IsDataAvailable Then
                    Dim Entity As Report
                    Dim Row As DataRow
                    For Each Row In MyReturn.DataTable.Rows
                        Entity = New Report(Me, Row.Item(0))
                        Entity.ObjectName = CType(Row.Item(2), String)
                        Entity.Description = CType(Row.Item(3), String)
                        Entity.Command = CType(Row.Item(4), String)
                        Entity.CreationDate = CDate(Row.Item(5))
                        ' Reports read only now already hold the new one: that one is returned.
                        Dim MyLoaded As Report = Me.Reports.FirstOrDefault(Function(r) r.ObjectGUID.Equals(Entity.ObjectGUID))
                        If MyLoaded IsNot Nothing Then Return MyLoaded
                        ' Adding to an empty cache would make Count positive and stop later
                        ' Reports accesses from loading the group's other reports from the server.
                        If mvarReports.Count > 0 Then Me.Reports.Add(Entity)
                        ' Only the first returned row is used. It joins Reports only when a read
                        ' has filled them (a failed read leaves them empty), and is returned.
                        Return Entity
                    Next
                End If
            End If

            'if we got here, it must have been an error
            If Not MyReturn Is Nothing AndAlso Not MyReturn.LastError Is Nothing Then
                ' The cast assumes the server places an ErrorInfo.ApplicationError in LastError;
                ' any other type throws and is swallowed.
                MyError = CType(MyReturn.LastError, ErrorInfo.ApplicationError)
            End If
        Catch ex As Exception
        End Try
        ' Also reached after a swallowed exception and when the read-back returns no rows.
        Return Nothing
    End Function
    ''' <summary>
    ''' Follows the same insert-then-read pattern as AddReport, using AddChildReportGroup and
    ''' SelectReportGroupByGUID. The new group gets this group as its parent.
    ''' </summary>
    Public Function AddReportGroup(ByVal MyName As String, ByRef MyError As ErrorInfo.ApplicationError, Optional ByVal MyDescription As String = "") As ReportGroup
        Try
            Dim MyParams As New List(Of PPParameter)
            MyParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Me.UserGUID))
            MyParams.Add(New PPParameter("@parentGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, mvarObjectGUID))
            MyParams.Add(New PPParameter("@groupName", SqlDbType.VarChar, 100, ParameterDirection.Input, MyName))
            MyParams.Add(New PPParameter("@description", SqlDbType.VarChar, 500, ParameterDirection.Input, MyDescription))
            ' Carries the new group's GUID back from AddChildReportGroup; a DBNull here throws at
            ' the cast below and yields Nothing.
            MyParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 1, ParameterDirection.Output, Guid.Empty))
            MyParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            Dim MyReturn As PPReturn = CType(CType(MyBase.Repository, PowerPanelsRepository).Server, CPServer).ExecuteNonQuery("AddChildReportGroup", MyParams)
            If Not MyReturn Is Nothing AndAlso MyReturn.IsSucess Then
                Dim MyGUID As Guid = CType(MyReturn.Parameters.Item("@groupGUID").Value, Guid)
                'now read it
                MyReturn = Nothing
                MyParams.Clear()
                MyParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Me.UserGUID))
                ' The lookup procedure takes the GUID as @objectGUID, unlike the @groupGUID used
                ' by the other group procedures here.
                MyParams.Add(New PPParameter("@objectGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, MyGUID))
                MyParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
                MyReturn = CType(CType(MyBase.Repository, PowerPanelsRepository).Server, CPServer).ExecuteReader("SelectReportGroupByGUID", MyParams)
                If Not MyReturn Is Nothing AndAlso MyReturn.IsDataAvailable Then
                    Dim Entity As ReportGroup
                    Dim Row As DataRow
                    For Each Row In MyReturn.DataTable.Rows
                        Dim MyRepository As PowerPanelsRepository = CType(MyBase.Repository, PowerPanelsRepository)

                        Entity = New ReportGroup(MyRepository, Me, Row.Item(0))
                        Entity.ObjectName = CType(Row.Item(2), String)
                        Entity.Description = CType(Row.Item(3), String)
                        Entity.CreationDate = CType(Row.Item(4), Date)
                        ' Child groups read only now already hold the new one: that one is returned.
                        Dim MyLoaded As ReportGroup = Me.ReportGroups.FirstOrDefault(Function(g) g.ObjectGUID.Equals(Entity.ObjectGUID))
                        If MyLoaded IsNot Nothing Then Return MyLoaded
                        ' The Count check keeps the cache empty, so the next ReportGroups access
                        ' still loads all children instead of stopping at this one.
                        If mvarReportGroups.Count > 0 Then Me.ReportGroups.Add(Entity)
                        Return Entity
                    Next
                End If
            End If

            'if we got here, it must have been an error
            If Not MyReturn Is Nothing AndAlso Not MyReturn.LastError Is Nothing Then
                MyError = CType(MyReturn.LastError, ErrorInfo.ApplicationError)
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    Public Function Rename(ByVal MyNewName As String, ByRef MyError As ErrorInfo.ApplicationError) As Boolean
        Try
            Dim MyParams As New List(Of PPParameter)
            MyParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Me.UserGUID))
            MyParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, mvarObjectGUID))
            MyParams.Add(New PPParameter("@groupName", SqlDbType.VarChar, 100, ParameterDirection.Input, MyNewName))
            MyParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            Dim MyReturn As PPReturn = CType(CType(MyBase.Repository, PowerPanelsRepository).Server, CPServer).ExecuteNonQuery("RenameReportGroup", MyParams)
            If Not MyReturn Is Nothing AndAlso MyReturn.LastError Is Nothing Then
                ' Only the in-memory name changes. Caches that hold this same object, such as the
                ' parent's ReportGroups, see the new name, and descendants' FullName follows.
                Me.ObjectName = MyNewName
                Return True
            Else
                If Not MyReturn Is Nothing AndAlso Not MyReturn.LastError Is Nothing Then
                    MyError = CType(MyReturn.LastError, ErrorInfo.ApplicationError)
                End If
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Judges success the same way as Rename. On success the object stays in its parent's cached
    ''' ReportGroups until Refresh is called on the parent.
    ''' </summary>
    Public Function Delete(ByRef MyError As ErrorInfo.ApplicationError) As Boolean
        Try
            Dim MyParams As New List(Of PPParameter)
            MyParams.Add(New PPParameter("@callerGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, Me.UserGUID))
            MyParams.Add(New PPParameter("@groupGUID", SqlDbType.UniqueIdentifier, 16, ParameterDirection.Input, mvarObjectGUID))
            MyParams.Add(New PPParameter("@success", SqlDbType.Bit, 1, ParameterDirection.Output, 0))
            Dim MyReturn As PPReturn = CType(CType(MyBase.Repository, PowerPanelsRepository).Server, CPServer).ExecuteNonQuery("DeleteReportGroup", MyParams)
            If Not MyReturn Is Nothing AndAlso MyReturn.LastError Is Nothing Then
                Return True
            Else
                If Not MyReturn Is Nothing AndAlso Not MyReturn.LastError Is Nothing Then
                    MyError = CType(MyReturn.LastError, ErrorInfo.ApplicationError)
                End If
            End If
        Catch ex As Exception
        End Try
        ' Reached on a server error, on a Nothing result and after a swallowed exception; only the
        ' first of these sets MyError.
        Return False
    End Function
End Class
