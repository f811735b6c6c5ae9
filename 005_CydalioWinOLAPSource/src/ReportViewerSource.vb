' Hosts a remote Reporting Services report inside a panel and presents it to the solution
' framework as an IQuery of type ReportViewer. The report's server address and path live in two
' fields. CreateInstance or ExecuteQuery fills them, and SaveQuery writes them back into a
' solution file's XML nodes. ExecuteQuery first shows the stored report. If Tag holds a catalog
' Report or a solution ReportViewer, it then reloads from that object and records the address and
' path it resolved. GetReportSheetTypes wraps this same viewer in a layout of one sheet, one group
' and one panel.
Imports System.ComponentModel
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices.LoggedReports
Imports Cydalio.Win.OLAP.Definitions
Imports Cydalio.ReportingServices.ReportingServices2005
Imports Cydalio.ReportingServices.ObjectModel
Imports System.Xml
Imports Cydalio.Win.Controls
Imports Microsoft.Reporting.WinForms

Public Class ReportViewerSource
    Inherits Microsoft.Reporting.WinForms.ReportViewer
    Implements IQuery, INewWindow


    ''' <summary>
    ''' Created on the first read of PivotParameters and returned unchanged after that; nothing in
    ''' this class adds entries to it.
    ''' </summary>
    Private mvarPivotParameters As PivotParameters
    ''' <summary>
    ''' Protected so derived classes can read the flag directly; the constructor sets it to True,
    ''' and nothing in this class reads it.
    ''' </summary>
    Protected mvarCanFireEvents As Boolean

#Region "Constructor"
    ''' <summary>
    ''' Address and path start as empty strings rather than Nothing, so the first stage of
    ''' ExecuteQuery skips until both are set, and CurrentReportTitle has a string to work on.
    ''' </summary>
    Public Sub New()
        Me.mvarServerUrl = String.Empty
        Me.mvarPath = String.Empty

        Me.mvarCanFireEvents = True
    End Sub
    ''' <summary>
    ''' Only the address and path are copied, not Tag, so a copy's ExecuteQuery shows the stored
    ''' report alone. Returns Nothing when the source is Nothing or either value is empty, so
    ''' callers must check the result.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MySource As ReportViewerSource) As ReportViewerSource
        Dim myReportViewerSource As ReportViewerSource
        Dim blnHasSource As Boolean
        ' AndAlso short-circuits, so MySource's properties are not read when it is Nothing.
        blnHasSource = Not MySource Is Nothing AndAlso Not String.IsNullOrEmpty(MySource.ServerUrl) AndAlso Not String.IsNullOrEmpty(MySource.Path)

        If blnHasSource Then
            myReportViewerSource = New ReportViewerSource
            myReportViewerSource.ServerUrl = MySource.ServerUrl
            myReportViewerSource.Path = MySource.Path
        Else
            myReportViewerSource = Nothing
        End If

        Return myReportViewerSource

    End Function

    ''' <summary>
    ''' A copy of this viewer for another panel, made as CreateInstance makes it (Nothing when
    ''' there is nothing to copy).
    ''' </summary>
    Public Function Clone() As Object
        Return CreateInstance(Me)
    End Function

    ''' <summary>
    ''' Places the viewer in the panel that shows it.
    ''' </summary>
    Public Sub SetOwnerPanel(ByVal MyPanel As SmartPanel)
        Me.Parent = MyPanel
    End Sub


    Public Overridable Function GetReportSheetTypes(ByVal MySolution As Solution, Optional ByVal myDirection As PanelDirection = PanelDirection.Vertical) As ReportSheetTypes Implements INewWindow.GetReportSheetTypes

        Dim myReportSheetTypes As ReportSheetTypes
        Dim myReportSheetType As ReportSheetType
        Dim myReportGroupType As ReportGroupType
        Dim myReportPanelType As ReportPanelType

        myReportSheetTypes = New ReportSheetTypes

        myReportSheetType = New ReportSheetType("Sheet 1", MySolution)
        myReportGroupType = New ReportGroupType("Group 1")

        ' The panel type holds Me, this same viewer instance, together with the constant query
        ' type.
        myReportPanelType = New ReportPanelType(Me.QueryType, Me, "PowerPanel 1")

        myReportGroupType.ReportPanelTypes.Add(myReportPanelType)
        myReportSheetType.ReportGroupTypes.Add(myReportGroupType)

        myReportSheetTypes.Add(myReportSheetType)

        Return myReportSheetTypes

    End Function

#End Region

    Public ReadOnly Property PanelID() As String
        Get
            Dim blnIsPanel As Boolean
            ' The parent's exact type is compared, so a parent that derives from SmartPanel does
            ' not count as a panel here.
            blnIsPanel = Me.Parent IsNot Nothing AndAlso Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel)

            If blnIsPanel Then
                Return CType(CType(Me.Parent, SmartPanel).PanelID, String)

            Else
                ' Outside a panel, the ID is a value GuidHelper produces on each read; it is not
                ' stored.
                Return CType(Cydalio.Common.Strings.GuidHelper.GetGUID(False, True), String)

            End If

        End Get
    End Property
    Public ReadOnly Property PanelName() As String
        Get
            Dim blnIsPanel As Boolean
            ' Same exact-type test as PanelID; outside a panel the fixed name "PowerPanels" is
            ' returned.
            blnIsPanel = Me.Parent IsNot Nothing AndAlso Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel)

            If blnIsPanel Then
                Return CType(Me.Parent, SmartPanel).Name

            Else
                Return "PowerPanels"

            End If

        End Get
    End Property
    Public Property CanFireEvents() As Boolean Implements Cydalio.Solutions.IQuery.CanFireEvents
        Get
            Return mvarCanFireEvents
        End Get
        Set(ByVal MyValue As Boolean)
            mvarCanFireEvents = MyValue
        End Set
    End Property

    ''' <summary>
    ''' Same rule as the other overload: both strings must be non-empty, or the result is Nothing.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyServerURL As String, ByVal MyReportPath As String) As ReportViewerSource
        Dim myReportViewerSource As ReportViewerSource
        Dim blnHasSource As Boolean
        blnHasSource = Not String.IsNullOrEmpty(MyServerURL) AndAlso Not String.IsNullOrEmpty(MyReportPath)

        If blnHasSource Then
            myReportViewerSource = New ReportViewerSource
            myReportViewerSource.ServerUrl = MyServerURL
            myReportViewerSource.Path = MyReportPath
        Else
            myReportViewerSource = Nothing
        End If

        Return myReportViewerSource

    End Function

#Region "Methods Implementation for IQuery"

    ''' <summary>
    ''' CancelQuery, ChangeDataSource, ExecuteParameters and RefreshQuery have empty bodies, so
    ''' calls to them do nothing.
    ''' </summary>
    Public Sub CancelQuery() Implements IQuery.CancelQuery
    End Sub

    Public Sub ChangeDataSource(ByVal MyDataSource As Cydalio.Solutions.DataSource) Implements IQuery.ChangeDataSource
    End Sub

    Public Sub ExecuteParameters() Implements IQuery.ExecuteParameters
    End Sub

    Public Sub RefreshQuery() Implements IQuery.RefreshQuery
    End Sub

    ''' <summary>
    ''' Runs in two stages, each in its own Try, so a failure in the first stage does not stop the
    ''' second.
    ''' </summary>
    Public Sub ExecuteQuery() Implements IQuery.ExecuteQuery
        Try
            If Not String.IsNullOrEmpty(Me.mvarServerUrl) AndAlso Not String.IsNullOrEmpty(Me.mvarPath) Then
                Me.ProcessingMode = ProcessingMode.Remote
                ' New Uri throws on a malformed or relative string; the Catch below absorbs that,
                ' and no report is loaded from the stored values.
                Me.ServerReport.ReportServerUrl = New System.Uri(Me.mvarServerUrl)
                Me.ServerReport.ReportPath = Me.mvarPath
                Me.RefreshReport()
            End If

        Catch ex As System.Exception

        End Try

        Try
            Dim blnIsThere As Boolean
            ' blnIsThere is True when Tag is Nothing, and then only the first stage has run.
            blnIsThere = Me.Tag Is Nothing

            If blnIsThere Then Exit Sub

            Dim blnHasChildren As Boolean

            ' An exact type comparison, so an object of a derived type matches neither branch and
            ' nothing more happens.
            If Me.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report) Then
                Dim myReport As Cydalio.ReportingServices.ObjectModel.Report
                myReport = CType(Me.Tag, Cydalio.ReportingServices.ObjectModel.Report)

                Dim strServerURL As String
                strServerURL = CType(myReport.ServerUrl, String)

                ' The viewer needs the server root, not the web service endpoint. Replace removes
                ' every occurrence of the suffix, so an address ending in
                ' "/ReportService2005.asmx" is cut back to the part before it.
                blnHasChildren = strServerURL.Contains("/ReportService2005.asmx")

                If blnHasChildren Then
                    strServerURL = Replace(strServerURL, "/ReportService2005.asmx", "")
                End If

                Me.ProcessingMode = ProcessingMode.Remote

                Me.ServerReport.ReportServerUrl = New System.Uri(strServerURL)
                Me.ServerReport.ReportPath = CType(myReport.CatalogItem.Path, String)
                Me.RefreshReport()

                ' The fields are stored from the resolved Uri, so they can differ in form from the
                ' input: AbsoluteUri adds a trailing slash to a bare host. Storing them lets
                ' SaveQuery and Clone use what is actually shown.
                Me.mvarServerUrl = Me.ServerReport.ReportServerUrl.AbsoluteUri
                Me.mvarPath = Me.ServerReport.ReportPath

                ' Runs after the fields are updated, so if it throws, the Catch leaves the new
                ' address and path in place.
                myReport.PopulateMetaData()

            ElseIf Me.Tag.GetType Is GetType(Cydalio.Solutions.ReportViewer) Then
                Dim myReportViewer As Cydalio.Solutions.ReportViewer
                myReportViewer = CType(Me.Tag, Cydalio.Solutions.ReportViewer)

                Me.ProcessingMode = ProcessingMode.Remote

                ' Unlike the Report branch, this address is used as given, with no suffix removed.
                Me.ServerReport.ReportServerUrl = New System.Uri(CType(myReportViewer.ServerUrl, String))
                Me.ServerReport.ReportPath = myReportViewer.Path
                Me.RefreshReport()

                Me.mvarServerUrl = Me.ServerReport.ReportServerUrl.AbsoluteUri
                Me.mvarPath = Me.ServerReport.ReportPath

            End If

        Catch ex As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' The getter has no Return, so it always yields False, the Boolean default.
    ''' </summary>
    Public ReadOnly Property IsExecuting() As Boolean Implements IQuery.IsExecuting
        Get

        End Get
    End Property

    Public ReadOnly Property QueryDataSource() As Cydalio.Solutions.DataSource Implements IQuery.QueryDataSource
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The same constant is passed to the panel type that GetReportSheetTypes builds.
    ''' </summary>
    Public ReadOnly Property QueryType() As Cydalio.Solutions.QueryTypeEnum Implements IQuery.QueryType
        Get
            Return Cydalio.Solutions.QueryTypeEnum.ReportViewer
        End Get
    End Property
    ''' <summary>
    ''' The getter returns the enum's default value, and the setter discards what it is given.
    ''' </summary>
    Public Property QueryUsageMode() As Cydalio.Solutions.QueryUsageMode Implements IQuery.QueryUsageMode
        Get

        End Get

        Set(ByVal value As Cydalio.Solutions.QueryUsageMode)
        End Set

    End Property

    ''' <summary>
    ''' Writes the stored fields, not the viewer's current ServerReport, so the saved values come
    ''' from the last ExecuteQuery or CreateInstance. Anything other than a solution ReportViewer,
    ''' including Nothing, is ignored without error.
    ''' </summary>
    Public Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements IQuery.SaveQuery
        Dim blnIsNothing As Boolean

        blnIsNothing = MySource Is Nothing

        If blnIsNothing Then
            Exit Sub

        Else
            ' The variable is reused here; it is now True when the object's exact type is not the
            ' solution ReportViewer.
            blnIsNothing = Not MySource.GetType Is GetType(Cydalio.Solutions.ReportViewer)

            If blnIsNothing Then Exit Sub

            Dim myReportViewer As Cydalio.Solutions.ReportViewer
            myReportViewer = CType(MySource, Cydalio.Solutions.ReportViewer)

            Try
                Dim mySolutionFile As XmlNode
                mySolutionFile = myReportViewer.ServerUrlNode

                If Not mySolutionFile Is Nothing Then
                    ' The first child of each node (the CDATA section the file is read from) is
                    ' overwritten; an empty node gets one first. The address and the path are
                    ' each written only when their node exists.
                    If mySolutionFile.ChildNodes.Count = 0 Then mySolutionFile.AppendChild(mySolutionFile.OwnerDocument.CreateCDataSection(String.Empty))
                    mySolutionFile.ChildNodes(0).Value = Me.mvarServerUrl

                End If

                mySolutionFile = myReportViewer.PathNode

                If Not mySolutionFile Is Nothing Then
                    If mySolutionFile.ChildNodes.Count = 0 Then mySolutionFile.AppendChild(mySolutionFile.OwnerDocument.CreateCDataSection(String.Empty))
                    mySolutionFile.ChildNodes(0).Value = Me.mvarPath

                End If

            Catch ex As System.Exception

            End Try

            ' The document is saved even when writing either node failed. SaveDocument returns
            ' False when the file cannot be written, and the caller is told.
            If Not myReportViewer.SolutionFile.SaveDocument() Then
                Throw New System.IO.IOException("The report file could not be saved: " & myReportViewer.SolutionFile.FullName)
            End If

        End If


    End Sub
    Public ReadOnly Property CommandText() As String Implements IQuery.CommandText
        Get
            Return String.Empty

        End Get
    End Property

    ''' <summary>
    ''' Always returns the same instance once it is created.
    ''' </summary>
    Public ReadOnly Property PivotParameters() As PivotParameters Implements IQuery.PivotParameters
        Get
            If mvarPivotParameters Is Nothing Then
                mvarPivotParameters = New PivotParameters()

            End If

            Return mvarPivotParameters
        End Get
    End Property

    ''' <summary>
    ''' Has no body, so it returns False and changes nothing.
    ''' </summary>
    Public Function ChangeValue(ByRef MyPivotParameter As Cydalio.Solutions.PivotParameter) As Boolean Implements IQuery.ChangeValue

    End Function


#End Region

    ''' <summary>
    ''' Set by the constructor, by CreateInstance and by ExecuteQuery. It is read by ExecuteQuery,
    ''' SaveQuery and Clone.
    ''' </summary>
    Private mvarServerUrl As String
    ''' <summary>
    ''' The setter is Friend, so the property is read-only to code outside this assembly.
    ''' </summary>
    Public Property ServerUrl() As String
        Get
            Return Me.mvarServerUrl
        End Get
        Friend Set(ByVal value As String)
            Me.mvarServerUrl = value
        End Set
    End Property

    Private mvarPath As String
    Public Property Path() As String
        Get
            Return Me.mvarPath
        End Get
        Friend Set(ByVal value As String)
            Me.mvarPath = value
        End Set
    End Property

    ''' <summary>
    ''' The title of the report shown: the name of its catalog item, the last part of its path.
    ''' </summary>
    Public ReadOnly Property CurrentReportTitle() As String
        Get
            ' For the path "/Sales/Monthly", LastIndexOf gives 6 and Substring(7) returns
            ' "Monthly". A path with no slash gives -1 + 1 = 0, so the whole path is returned. An
            ' empty path, or a path ending in a slash, returns an empty string.
            Return Me.mvarPath.Substring(Me.mvarPath.LastIndexOf("/"c) + 1)
        End Get
    End Property


End Class
