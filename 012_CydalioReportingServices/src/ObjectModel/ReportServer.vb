' Wraps one registered Reporting Services server as a web-service proxy, since the class inherits
' ReportingService2005. Connect completes the endpoint URL and sets the credentials that the
' listing calls then use. CatalogItems lists the root once and caches the wrapped items.
' GetCatalogItemByName and GetCatalogItemsByPath ask the service again on every call and bypass
' that cache. Disconnect empties the cache, so the next CatalogItems read fetches from the server
' again.
Option Strict On
Option Explicit On 
Option Infer Off

Imports System.Net

Imports Cydalio.ReportingServices.ReportingServices2005
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo

Namespace ObjectModel

    Public Class ReportServer
        Inherits ReportingService2005

        ''' <summary>
        ''' mvarUrl starts as the registered URL and becomes the completed endpoint once Connect
        ''' runs, while mvarRegisteredUrl keeps the value as given.
        ''' </summary>
        Private mvarServerName As String
        Private mvarUrl As String
        ''' <summary>
        ''' Cache of root-level items, created and filled on the first read of CatalogItems and
        ''' emptied by Disconnect.
        ''' </summary>
        Private mvarCatalogItems As CatalogItems
        Private mvarIsConnected As Boolean

        ''' <summary>
        ''' A server as registered: its display name and the URL that Connect completes, which it
        ''' keeps as typed in RegisteredUrl.
        ''' </summary>
        Public Sub New(ByVal MyServerName As String, ByVal MyUrl As String)
            mvarServerName = MyServerName
            mvarUrl = MyUrl
            Me.Url = MyUrl
            mvarRegisteredUrl = MyUrl
        End Sub


        ''' <summary>
        ''' Connect checks both suffixes with Contains, so either one anywhere in the URL means the
        ''' URL is left as it is.
        ''' </summary>
        Private Const WSDL2005 As String = "/ReportService2005.asmx"
        Private Const WSDL2000 As String = "/ReportService.asmx"
        Public Sub Connect(ByRef MyCredentials As ICredentials, ByRef MyErrorInfo As ErrorInfo.ApplicationError)

            Dim IsReportingServices2005 As Boolean
            Try
                ' In VB, Nothing compares equal to "", so a missing name or URL also returns here
                ' without setting IsConnected or reporting an error.
                If mvarServerName = "" Then
                    Return
                End If

                If mvarUrl = "" Then
                    Return
                End If

                IsReportingServices2005 = False

                'Check if Report Server Is RS 2005
                IsReportingServices2005 = mvarUrl.Contains(WSDL2005)

                If IsReportingServices2005 = False Then
                    IsReportingServices2005 = mvarUrl.Contains(WSDL2000)
                End If

                If IsReportingServices2005 = False Then
                    mvarUrl = mvarUrl & WSDL2005
                End If

                ' When no credentials are passed, the proxy falls back to the default credentials
                ' of the running process.
                If MyCredentials IsNot Nothing Then
                    Me.Credentials = MyCredentials
                Else
                    Me.Credentials = System.Net.CredentialCache.DefaultCredentials
                End If

                ' The constructor set the proxy to the registered URL, so the completed URL must
                ' replace it here before any service call.
                Me.Url = mvarUrl

                mvarIsConnected = True

            Catch ex As Exception
                MyErrorInfo = New ApplicationError(ErrorInfo.ErrorTypeEnum.Connection, ErrorInfo.ErrorSeverityEnum.Error, ex, Me.GetType().FullName)
            End Try

        End Sub

        ''' <summary>
        ''' Only the cache and the flag are reset; Url and Credentials stay set on the proxy. Any
        ''' exception is swallowed.
        ''' </summary>
        Public Sub Disconnect()
            Try
                If Not mvarCatalogItems Is Nothing Then
                    If mvarCatalogItems.Count > 0 Then
                        mvarCatalogItems.Clear()
                    End If
                End If
                mvarIsConnected = False
            Catch ex As Exception

            End Try
        End Sub

        Public ReadOnly Property IsConnected() As Boolean
            Get
                Return mvarIsConnected
            End Get
        End Property

        Public Property Name() As String
            Get
                Return mvarServerName
            End Get
            Set(ByVal Value As String)
                mvarServerName = Value
            End Set
        End Property

        ''' <summary>
        ''' Lazily creates the collection with this server as Parent. While it is empty, the
        ''' property lists the root non-recursively and wraps each item, so a server with an empty
        ''' root is queried on every read. Exceptions propagate to the caller.
        ''' </summary>
        Public ReadOnly Property CatalogItems() As CatalogItems
            Get

                Dim items() As Cydalio.ReportingServices.ReportingServices2005.CatalogItem
                Dim tempItem As Cydalio.ReportingServices.ReportingServices2005.CatalogItem
                Dim myItem As ObjectModel.CatalogItem

                If mvarCatalogItems Is Nothing Then
                    mvarCatalogItems = New CatalogItems
                    Me.mvarCatalogItems.Parent = Me
                End If

                Try
                    If mvarCatalogItems.Count = 0 Then

                        items = Me.ListChildren("/", False)

                        For Each tempItem In items

                            ' Each service item type maps to its own wrapper class, and any
                            ' unrecognised type becomes Unknown, so no listed item is dropped.
                            Select Case tempItem.Type
                                Case ItemTypeEnum.Report
                                    myItem = New Report
                                Case ItemTypeEnum.Folder
                                    myItem = New Folder
                                Case ItemTypeEnum.Resource
                                    myItem = New Resource
                                Case ItemTypeEnum.LinkedReport
                                    myItem = New LinkedReport
                                Case ItemTypeEnum.DataSource
                                    myItem = New DataSource
                                Case ItemTypeEnum.Model
                                    myItem = New Model
                                Case Else
                                    myItem = New Unknown
                            End Select

                            ' Every wrapper holds the raw service item and a back-reference to
                            ' this server.
                            myItem.ServiceItem = tempItem
                            myItem.Server = Me
                            mvarCatalogItems.Add(myItem)

                        Next
                    End If

                Catch ex As Exception
                    Throw
                End Try

                Return mvarCatalogItems

            End Get
        End Property


        ''' <summary>
        ''' Searches only the root level, building new wrappers on each call without touching the
        ''' cache. The first item whose name matches ignoring case is returned, so "sales" finds
        ''' "Sales".
        ''' </summary>
        Public Function GetCatalogItemByName(ByVal MyName As String) As CatalogItem

            Dim MyItem As CatalogItem
            Dim items() As Cydalio.ReportingServices.ReportingServices2005.CatalogItem
            Dim tempItem As Cydalio.ReportingServices.ReportingServices2005.CatalogItem

            MyItem = Nothing

            ' Any exception, whether a service failure or a Nothing MyName, is swallowed. A result
            ' of Nothing therefore means either no match or a failed call.
            Try

                items = Me.ListChildren("/", False)

                For Each tempItem In items
                    Select Case tempItem.Type
                        Case ItemTypeEnum.Report
                            MyItem = New Report
                        Case ItemTypeEnum.Folder
                            MyItem = New Folder
                        Case ItemTypeEnum.Resource
                            MyItem = New Resource
                        Case ItemTypeEnum.LinkedReport
                            MyItem = New LinkedReport
                        Case ItemTypeEnum.DataSource
                            MyItem = New DataSource
                        Case ItemTypeEnum.Model
                            MyItem = New Model
                        Case Else
                            MyItem = New Unknown
                    End Select

                    MyItem.ServiceItem = tempItem

                    MyItem.Server = Me

                    If MyItem.Name.ToUpper.Equals(MyName.ToUpper) Then
                        Return MyItem
                    End If

                Next

            Catch ex As Exception

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' A new collection is built on every call and nothing is cached. On failure the exception
        ''' is passed to the caller.
        ''' </summary>
        Public Function GetCatalogItemsByPath(ByVal MyPath As String) As CatalogItems

            'Note: Method limited to only one level down

            Dim MyItem As CatalogItem
            Dim tempItem As Cydalio.ReportingServices.ReportingServices2005.CatalogItem
            Dim items() As Cydalio.ReportingServices.ReportingServices2005.CatalogItem

            ' The returned collection is parented to this server just as the cached one is, but it
            ' is never stored.
            Dim mycatalogitems As New CatalogItems
            mycatalogitems.Parent = Me

            Try

                ' Passing False lists only the direct children of MyPath, which is why the method
                ' reaches one level down.
                items = Me.ListChildren(MyPath, False)

                For Each tempItem In items

                    Select Case tempItem.Type
                        Case ItemTypeEnum.Report
                            MyItem = New Report
                        Case ItemTypeEnum.Folder
                            MyItem = New Folder
                        Case ItemTypeEnum.Resource
                            MyItem = New Resource
                        Case ItemTypeEnum.LinkedReport
                            MyItem = New LinkedReport
                        Case ItemTypeEnum.DataSource
                            MyItem = New DataSource
                        Case ItemTypeEnum.Model
                            MyItem = New Model
                        Case Else
                            MyItem = New Unknown
                    End Select

                    MyItem.ServiceItem = tempItem
                    MyItem.Server = Me
                    mycatalogitems.Add(MyItem)

                Next

            Catch ex As Exception
                Throw
            End Try

            Return mycatalogitems

        End Function

        ''' <summary>
        ''' Changing this property does not alter Url or mvarUrl, so the proxy's endpoint stays
        ''' whatever the constructor or Connect last set.
        ''' </summary>
        Public Property RegisteredUrl() As String
            Get
                Return mvarRegisteredUrl
            End Get
            Set(ByVal Value As String)
                mvarRegisteredUrl = Value
            End Set
        End Property

        Private mvarRegisteredUrl As String
    End Class

End Namespace
