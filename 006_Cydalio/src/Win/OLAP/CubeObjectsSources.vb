' Keeps a list of CubeObjectsSource entries, each identified by its cube's server network name,
' database name and cube name, compared case-insensitively through UCase. The first Add overload
' always calls CheckingExistingItem first, and on a match it returns the existing entry's index
' instead of adding a duplicate. The Boolean overload can skip that check. Both indexers scan the
' list in order, return the first match, and return Nothing when nothing matches.
Imports Cydalio.Connectors.Olap
Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP
Public Class CubeObjectsSources
    Inherits List(Of CubeObjectsSource)


    ''' <summary>
    ''' Appends at the end when the cube is new and returns Count - 1. Otherwise it returns the
    ''' index of the first matching entry found by the Cube indexer.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As CubeObjectsSource) As Integer
        Dim Index As Integer
        If Me.CheckingExistingItem(MyCategory.Cube) = False Then
            Insert(Me.Count, MyCategory)
            Index = Me.Count - 1
        Else
            Return IndexOf(Me(MyCategory.Cube))
        End If
        Return Index
    End Function


    ''' <summary>
    ''' When MyCheck is False, the entry is appended even if its cube is already present, so
    ''' duplicates can build up.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As CubeObjectsSource, ByVal MyCheck As Boolean) As Integer
        Dim Index As Integer
        If MyCheck = True Then

            If Me.CheckingExistingItem(MyCategory.Cube) = False Then
                Insert(Me.Count, MyCategory)
            Else
                Return IndexOf(Me(MyCategory.Cube))
            End If
        Else
            Insert(Me.Count, MyCategory)
        End If
        Index = Me.Count - 1
        Return Index
    End Function


    Default Public Overloads ReadOnly Property Item(ByVal MyCube As Cube) As CubeObjectsSource
        Get
            Dim itmFound As CubeObjectsSource
            Dim Exist As Boolean
            ' On an empty list, Exit Property returns Nothing.
            If Me.Count <= 0 Then Exit Property
            For Each itmFound In Me
                ' For example, "SRV1"/"Sales"/"Cube" matches "srv1"/"SALES"/"cube". AndAlso stops
                ' at the first part that differs.
                Exist = UCase(itmFound.Cube.Server.NetworkName).Equals(UCase(MyCube.Server.NetworkName)) AndAlso UCase(itmFound.Cube.Database.Name).Equals(UCase(MyCube.Database.Name)) AndAlso UCase(itmFound.Cube.Name).Equals(UCase(MyCube.Name))
                If Exist = True Then
                    ' Jumping past the reset keeps itmFound as the match; finishing the loop sets
                    ' it to Nothing.
                    GoTo FoundObject
                End If
            Next
            itmFound = Nothing
FoundObject:
            Return itmFound
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal MyServerName As String, ByVal MyDatabaseName As String, ByVal MyCubeName As String) As CubeObjectsSource
        Get
            Dim itmFound As CubeObjectsSource
            Dim Exist As Boolean
            If Me.Count <= 0 Then Exit Property
            For Each itmFound In Me
                Exist = UCase(itmFound.Cube.Server.NetworkName).Equals(UCase(MyServerName)) AndAlso UCase(itmFound.Cube.Database.Name).Equals(UCase(MyDatabaseName)) AndAlso UCase(itmFound.Cube.Name).Equals(UCase(MyCubeName))
                If Exist = True Then
                    GoTo FoundObject
                End If

            Next
            itmFound = Nothing
FoundObject:
            Return itmFound
        End Get
    End Property

    ''' <summary>
    ''' Uses the same three-part match as the indexers, so Add's check and lookup agree.
    ''' </summary>
    Public Function CheckingExistingItem(ByVal MyCube As Cube) As Boolean
        Dim itmFound As CubeObjectsSource
        Dim Exist As Boolean
        If Me.Count <= 0 Then
            Return False
        End If
        For Each itmFound In Me
            Exist = UCase(itmFound.Cube.Server.NetworkName).Equals(UCase(MyCube.Server.NetworkName)) AndAlso UCase(itmFound.Cube.Database.Name).Equals(UCase(MyCube.Database.Name)) AndAlso UCase(itmFound.Cube.Name).Equals(UCase(MyCube.Name))
            If Exist = True Then
                Return True
            End If

        Next
        Return False
    End Function


End Class
End Namespace
