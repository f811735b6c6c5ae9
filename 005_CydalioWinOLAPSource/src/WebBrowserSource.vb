' Hosts a web page as a report panel: a browser control that acts as an IQuery whose Tag names
' what to show. ExecuteQuery turns the Tag (a Uri, an OLAP action, a web-browser solution item or
' a reporting-services report) into an absolute address, navigates there and keeps that address in
' mvarURL, which NavigatedUrl exposes. SaveQuery writes that address back into the solution's URL
' node and saves the file. CreateInstance puts the same address into a new control's Tag, so the
' copy shows the same page once its query is executed. The panel properties read the parent
' SmartPanel and fall back to fixed values when there is none.
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Olap.Tools
Imports Cydalio.Solutions
Imports Cydalio.Solutions.Components.Tools
Imports Cydalio.Solutions.DataSource.Tools
Imports Cydalio.ReportingServices.ObjectModel

''' <summary>
''' The Tag must be set before ExecuteQuery or RefreshQuery runs, or neither of them does anything.
''' </summary>
Public Class WebBrowserSource

#Region "Fields"
    Inherits System.Windows.Forms.WebBrowser
    Implements IQuery
    Implements INewWindow

    ''' <summary>
    ''' Created on the first read of PivotParameters and then kept for the life of the control.
    ''' </summary>
    Protected mvarPivotParameters As PivotParameters
    ''' <summary>
    ''' Starts empty and is set only in ExecuteQuery, from an AbsoluteUri, so it is either empty or
    ''' an absolute address that New Uri can parse again.
    ''' </summary>
    Protected mvarURL As String
    Protected mvarCanFireEvents As Boolean
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()

        mvarURL = String.Empty

        mvarCanFireEvents = True
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Describes the layout of a new window for this source: one sheet holding one group holding
    ''' one panel, whose query is this control in pivot mode. The names are fixed, so every call
    ''' gives the same shape.
    ''' </summary>
    Public Overridable Function GetReportSheetTypes(ByVal MySolution As Solution, _
        Optional ByVal myDirection As PanelDirection = PanelDirection.Vertical) As Cydalio.Solutions.ReportSheetTypes Implements INewWindow.GetReportSheetTypes

        Dim myResult As ReportSheetTypes
        Dim myReportGroupType As ReportGroupType
        Dim myReportPanelType As ReportPanelType

        Dim myReportSheetType As ReportSheetType

        myResult = New ReportSheetTypes

        myReportSheetType = New ReportSheetType("Sheet 1", MySolution)

        myReportGroupType = New ReportGroupType("Group 1")
        ' The panel type takes its query type from QueryType, which here is always WebBrowser, and
        ' it takes this instance as its query.
        myReportPanelType = New ReportPanelType(Me.QueryType, Me, "PowerPanel 1", Solutions.QueryUsageMode.Pivot)
        myReportGroupType.ReportPanelTypes.Add(myReportPanelType)

        myReportSheetType.ReportGroupTypes.Add(myReportGroupType)

        myResult.Add(myReportSheetType)

        Return myResult

    End Function

    ''' <summary>
    ''' Makes a fresh control whose Tag is the source's last navigated address as a Uri. Nothing
    ''' else is copied, and the copy does not navigate until its ExecuteQuery runs.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MySource As WebBrowserSource) As WebBrowserSource
        Dim myResult As WebBrowserSource
        Dim myURL As Uri
        Dim myControl As WebBrowserSource
        Dim myHasData As Boolean

        ' Returns Nothing when the source is Nothing or has not navigated to an address yet (its NavigatedUrl, which a
        ' browser without an engine sets too, where it leaves Url empty).
        If MySource Is Nothing Then
            myHasData = False
        Else
            myHasData = Not String.IsNullOrEmpty(MySource.NavigatedUrl)
        End If

        If myHasData Then
            myControl = New WebBrowserSource

            ' This parse cannot fail on format, because NavigatedUrl only ever holds an
            ' AbsoluteUri taken in ExecuteQuery.
            myURL = New Uri(MySource.NavigatedUrl)

            ' A Uri Tag sends the copy's ExecuteQuery down its first branch.
            myControl.Tag = myURL

            myResult = myControl
        Else
            myResult = Nothing
        End If

        Return myResult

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

    Public Sub ChangeDataSource(ByVal MyDataSource As Solutions.DataSource) Implements IQuery.ChangeDataSource


    End Sub

    Public Sub CancelQuery() Implements IQuery.CancelQuery


    End Sub

    Public Sub ExecuteParameters() Implements IQuery.ExecuteParameters


    End Sub

    Public Sub RefreshQuery() Implements IQuery.RefreshQuery
        ' The Tag is read again on each call, so changing the Tag and then refreshing loads the
        ' new target.
        ExecuteQuery()
    End Sub

    ''' <summary>
    ''' Returns the parent's PanelID only when the parent's exact type is SmartPanel. With a
    ''' subclass of SmartPanel as parent, or no parent at all, it returns a value from
    ''' GuidHelper.GetGUID, which is fetched again on each read.
    ''' </summary>
    Public ReadOnly Property PanelID() As String
        Get
            Dim myPanel As Win.Controls.SmartPanel
            Dim myHasSmartPanel As Boolean

            If Me.Parent Is Nothing Then
                myHasSmartPanel = False
            Else
                myHasSmartPanel = Me.Parent.GetType Is GetType(SmartPanel)
            End If

            If myHasSmartPanel Then
                myPanel = CType(Me.Parent, Win.Controls.SmartPanel)
                Return myPanel.PanelID
            Else
                Return GuidHelper.GetGUID(False, True)

            End If

        End Get
    End Property

    ''' <summary>
    ''' Uses the same exact-type test as PanelID and otherwise returns the fixed name "PowerPanels".
    ''' </summary>
    Public ReadOnly Property PanelName() As String
        Get
            Dim myPanel As Win.Controls.SmartPanel
            Dim myHasSmartPanel As Boolean

            If Me.Parent Is Nothing Then
                myHasSmartPanel = False
            Else
                myHasSmartPanel = Me.Parent.GetType Is GetType(SmartPanel)
            End If

            If myHasSmartPanel Then
                myPanel = CType(Me.Parent, Win.Controls.SmartPanel)
                Return myPanel.Name
            Else
                Return "PowerPanels"
            End If

        End Get
    End Property

    ''' <summary>
    ''' Returns the text of the panel's first header. It returns "PowerPanels" when there is no
    ''' SmartPanel parent, when the panel has no header, or when the first header's text is empty.
    ''' </summary>
    Public ReadOnly Property PanelCaption() As String
        Get
            Dim myHasCaption As Boolean
            Dim myPanel As Win.Controls.SmartPanel

            Dim myResult As String

            If Me.Parent Is Nothing Then
                myHasCaption = False
            Else
                myHasCaption = Me.Parent.GetType Is GetType(SmartPanel)
            End If

            If myHasCaption Then
                myPanel = CType(Me.Parent, Win.Controls.SmartPanel)

                ' The flag is narrowed one step at a time, so Item(0) is read only when at least
                ' one header exists.
                myHasCaption = myPanel.CPHeaders.Count > 0

                If myHasCaption Then
                    myHasCaption = Not String.IsNullOrEmpty(CStr(myPanel.CPHeaders.Item(0).Text))
                End If
            End If

            If myHasCaption Then
                myPanel = CType(Me.Parent, Win.Controls.SmartPanel)
                myResult = CStr(myPanel.CPHeaders.Item(0).Text)
            Else
                myResult = "PowerPanels"
            End If

            Return myResult

        End Get
    End Property

    ''' <summary>
    ''' Finds a target from the Tag by its exact runtime type, checked in a fixed order, and
    ''' navigates to it. A Tag of any other type, or a source with no address, leaves the page as it
    ''' is. Any exception is caught, and the call then ends without navigating.
    ''' </summary>
    Public Sub ExecuteQuery() Implements IQuery.ExecuteQuery

        Dim myURL As Uri
        Dim myTagURL As Uri
        Dim myAction As Connectors.Olap.Action
        Dim mySolution As Solutions.WebBrowser
        Dim myAddress As String
        Dim myReport As Report

        Dim myIsNull As Boolean
        Dim myIsType As Boolean
        Dim myCheckVariable As Boolean

        Try
            myIsNull = Tag Is Nothing

            If myIsNull Then
                Exit Sub
            End If

            myURL = Nothing
            myCheckVariable = True

            ' Because myCheckVariable is True, comparing it with the type test gives the result of
            ' the type test itself.
            myIsType = (myCheckVariable = (Tag.GetType Is GetType(Uri)))

            If myIsType Then
                myTagURL = CType(Me.Tag, Uri)
                ' The Uri is rebuilt from AbsoluteUri, so the address that gets stored is always
                ' in absolute form.
                myURL = New Uri(myTagURL.AbsoluteUri)

            Else
                myIsType = (myCheckVariable = (Tag.GetType Is GetType(Connectors.Olap.Action)))

                If myIsType Then
                    myAction = CType(Me.Tag, Connectors.Olap.Action)

                    ' An action whose Content is empty gives no address.
                    If Not String.IsNullOrEmpty(myAction.Content) Then
                        myURL = New Uri(myAction.Content)
                    End If

                Else
                    myIsType = (myCheckVariable = (Tag.GetType Is GetType(Solutions.WebBrowser)))

                    If myIsType Then
                        mySolution = CType(Me.Tag, Solutions.WebBrowser)

                        If String.IsNullOrEmpty(mySolution.Url) Then
                            myURL = Nothing
                        Else
                            myURL = New Uri(mySolution.Url)
                        End If

                    Else
                        myIsType = (myCheckVariable = (Tag.GetType Is GetType(Report)))

                        If myIsType Then
                            myReport = CType(Me.Tag, Report)
                            myAddress = myReport.ServerUrl

                            ' Turns the web-service endpoint into the server's base before the
                            ' catalog path is added. For example, a ServerUrl ending in
                            ' .../ReportServer/ReportService2005.asmx and a path /Sales/Q1 give
                            ' .../ReportServer/Sales/Q1. Replace removes every occurrence of the
                            ' endpoint, and a ServerUrl without it is used as it stands.
                            If myAddress.Contains("/ReportService2005.asmx") Then
                                myAddress = Replace(myAddress, "/ReportService2005.asmx", "")
                            End If

                            myAddress = myAddress & myReport.CatalogItem.Path

                            If Not String.IsNullOrEmpty(myAddress) Then
                                ' New Uri throws if the joined text is not an absolute address,
                                ' and the Catch then ends the call without navigating.
                                myURL = New Uri(myAddress)
                            End If

                        End If

                    End If

                End If

            End If

            myIsNull = myURL Is Nothing

            ' mvarURL changes only after a Uri has been built, so a failed parse leaves the
            ' previous address in place for NavigatedUrl and SaveQuery.
            If myIsNull = False Then
                Me.Url = myURL
                mvarURL = myURL.AbsoluteUri
                Me.Navigate(mvarURL)
            End If

        Catch ex As Exception

        End Try


    End Sub

    Public Property CanFireEvents() As Boolean Implements IQuery.CanFireEvents
        Get

        End Get
        Set(ByVal MyValue As Boolean)

        End Set
    End Property

    Public ReadOnly Property IsExecuting() As Boolean Implements IQuery.IsExecuting
        Get

        End Get
    End Property

    Public ReadOnly Property QueryDataSource() As Solutions.DataSource Implements IQuery.QueryDataSource
        Get
            ' A web page has no data source, so this always returns Nothing.
            Return Nothing

        End Get
    End Property

    Public ReadOnly Property QueryType() As Solutions.QueryTypeEnum Implements IQuery.QueryType
        Get
            Return QueryTypeEnum.WebBrowser

        End Get
    End Property

    Public Property QueryUsageMode() As Solutions.QueryUsageMode Implements IQuery.QueryUsageMode
        Get

        End Get
        Set(ByVal value As Solutions.QueryUsageMode)

        End Set
    End Property

#Region "Save"
    ''' <summary>
    ''' Only an object whose exact type is Solutions.WebBrowser gets written. Any other source
    ''' returns without saving anything.
    ''' </summary>
    Public Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements IQuery.SaveQuery
        Dim myHasSolution As Boolean
        Dim mySolution As Solutions.WebBrowser
        Dim myNode As Xml.XmlNode

        If MySource Is Nothing Then
            Exit Sub
        End If

        myHasSolution = MySource.GetType Is GetType(Solutions.WebBrowser)

        If myHasSolution = False Then
            Exit Sub
        End If

        mySolution = CType(MySource, Solutions.WebBrowser)

        Try
            myNode = mySolution.URLNode

            ' The flag is reused here to mean that the solution has a URL node. Without a node,
            ' the file is still saved unchanged.
            myHasSolution = myNode Is Nothing = False

            If myHasSolution Then
                ' The address is written into the first child of URLNode (the CDATA section the
                ' file is read from); an empty node gets one first.
                If myNode.ChildNodes.Count = 0 Then myNode.AppendChild(myNode.OwnerDocument.CreateCDataSection(String.Empty))
                ' Writes an empty string when ExecuteQuery has not navigated anywhere yet.
                myNode.ChildNodes(0).Value = Me.mvarURL
            End If

        Catch ex As Exception

        End Try

        ' A failed node update does not stop the save, and a failed save (SaveDocument returns
        ' False) is passed on to the caller.
        If Not mySolution.SolutionFile.SaveDocument() Then
            Throw New System.IO.IOException("The report file could not be saved: " & mySolution.SolutionFile.FullName)
        End If

    End Sub

    Public ReadOnly Property CommandText() As String Implements IQuery.CommandText
        Get
            ' A web page has no command text, so this is always empty.
            Return String.Empty

        End Get
    End Property

    ''' <summary>
    ''' The address ExecuteQuery last navigated to, which SaveQuery writes (a browser with no engine, as under Mono, leaves
    ''' Url empty).
    ''' </summary>
    Public ReadOnly Property NavigatedUrl() As String
        Get
            Return mvarURL
        End Get
    End Property
#End Region

#Region "Pivot Parameters"
    Public ReadOnly Property PivotParameters() As Solutions.PivotParameters Implements IQuery.PivotParameters
        Get
            ' The pivot parameters are created lazily, so every caller gets the same instance.
            If mvarPivotParameters Is Nothing Then
                mvarPivotParameters = New PivotParameters
            End If

            Return mvarPivotParameters

        End Get
    End Property

    Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements IQuery.ChangeValue

    End Function
#End Region

#End Region

End Class
