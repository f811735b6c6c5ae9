' Represents a report server folder whose children are fetched from the server. The CatalogItems
' property creates its collection on first read, parents it to this folder, and fills it from
' ListChildren on the path of Me.a. Each server item is wrapped in the subclass matching its type
' and given this folder's Server. GetCatalogItemByName lists the children again on every call,
' builds wrappers the same way and returns the first name match, leaving the cached collection
' untouched. Both cast Server to ReportingService2005, so Server must hold one first.
Imports System
Imports System.Collections
Imports RS2005 = Cydalio.ReportingServices.ReportingServices2005


Namespace ObjectModel
Public Class Folder
    Inherits CatalogItem

    ''' <summary>
    ''' This is a collection of catalog items 
    ''' </summary>
    Private mvarCatalogItems As CatalogItems

    Public Sub New()
    End Sub

    Public ReadOnly Property CatalogItems() As CatalogItems
        Get
            ' Created once and parented to this folder; later reads reuse the same collection.
            If mvarCatalogItems Is Nothing Then
                mvarCatalogItems = New CatalogItems
                mvarCatalogItems.Parent = Me
            End If
            ' Server errors are passed to the caller. Children added before the error stay, and
            ' the nonzero count then stops further loading.
            Try
                ' An empty collection counts as not yet loaded, so an empty folder asks the server
                ' again on every read.
                If mvarCatalogItems.Count = 0 Then
                    Dim childCollection() As RS2005.CatalogItem
                    With CType(Me.Server, RS2005.ReportingService2005)
                        childCollection = .ListChildren(Me.a.Path, False)
                        Dim lCatalogItem As CatalogItem
                        For Each child As RS2005.CatalogItem In childCollection
                            ' Types not listed fall to Unknown, so each child the server returns
                            ' gets a wrapper.
                            Select Case child.Type
                                Case RS2005.ItemTypeEnum.Report
                                    lCatalogItem = New Report
                                Case RS2005.ItemTypeEnum.Resource
                                    lCatalogItem = New Resource
                                Case RS2005.ItemTypeEnum.Folder
                                    lCatalogItem = New Folder
                                Case RS2005.ItemTypeEnum.LinkedReport
                                    lCatalogItem = New LinkedReport
                                Case RS2005.ItemTypeEnum.DataSource
                                    lCatalogItem = New DataSource
                                Case RS2005.ItemTypeEnum.Model
                                    lCatalogItem = New Model
                                Case Else
                                    lCatalogItem = New Unknown
                            End Select
                            lCatalogItem.a = child
                            ' Children share this folder's Server, which lets a child Folder list
                            ' its own children the same way.
                            lCatalogItem.Server = Me.Server
                            mvarCatalogItems.Add(lCatalogItem)
                        Next

                    End With
                End If
            Catch ex As Exception
                Throw
            End Try
            CatalogItems = mvarCatalogItems
        End Get
    End Property

    ''' <summary>
    ''' Builds fresh wrappers from a new server listing on each call and compares names in upper
    ''' case, so asking for sales finds an item named Sales.
    ''' </summary>
    Public Function GetCatalogItemByName(ByVal MyName As String) As CatalogItem
        Dim childCollection() As RS2005.CatalogItem
        Dim lCatalogItem As CatalogItem = Nothing
        Try
            With CType(Me.Server, RS2005.ReportingService2005)
                childCollection = .ListChildren(Me.a.Path, False)
                For Each child As RS2005.CatalogItem In childCollection
                    Select Case child.Type
                        Case RS2005.ItemTypeEnum.Report
                            lCatalogItem = New Report
                        Case RS2005.ItemTypeEnum.Resource
                            lCatalogItem = New Resource
                        Case RS2005.ItemTypeEnum.Folder
                            lCatalogItem = New Folder
                        Case RS2005.ItemTypeEnum.LinkedReport
                            lCatalogItem = New LinkedReport
                        Case RS2005.ItemTypeEnum.DataSource
                            lCatalogItem = New DataSource
                        Case RS2005.ItemTypeEnum.Model
                            lCatalogItem = New Model
                        Case Else
                            lCatalogItem = New Unknown
                    End Select
                    lCatalogItem.a = child
                    lCatalogItem.Server = Me.Server
                    ' The first match in listing order wins; a Nothing MyName raises here and ends
                    ' in the Nothing result below.
                    If lCatalogItem.Name.ToUpper.Equals(MyName.ToUpper) Then
                        GetCatalogItemByName = lCatalogItem
                        Exit Function
                    End If
                Next
            End With
        Catch ex As Exception
        End Try
        ' Reached when nothing matches, the folder is empty or any exception was swallowed above.
        GetCatalogItemByName = Nothing
    End Function

End Class
End Namespace
