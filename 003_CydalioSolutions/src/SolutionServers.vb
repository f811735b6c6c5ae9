' A list of SolutionServer items that are looked up by name without regard to case. The
' single-argument Add, and the two-argument Add when MyCheck is True, return the index of an
' existing server with the same name instead of adding a duplicate. Otherwise the server is
' appended and the new last index is returned. Both the duplicate check and the string indexer
' compare names in upper case.
Option Strict On
Public Class SolutionServers
    Inherits List(Of SolutionServer)

    ''' <summary>
    ''' A server whose name matches an existing one, ignoring case, is not added. The result is then
    ''' the index of the server that holds that name.
    ''' </summary>
    Overloads Function Add(ByVal MyCategory As SolutionServer) As Integer

        If Me.CheckingExistingItem(MyCategory.Name) = False Then
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End If

        ' This returns the index of the first server with that name. For example, with "Alpha" and
        ' "Beta" in the list, adding "BETA" inserts nothing and returns 1.
        Return Me.IndexOf(Me.Item(MyCategory.Name))

    End Function

    Overloads Function Add(ByVal MyCategory As SolutionServer, ByVal MyCheck As Boolean) As Integer

        If MyCheck = True Then

            If Me.CheckingExistingItem(MyCategory.Name) = False Then
                Me.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            End If

            Return Me.IndexOf(Me.Item(MyCategory.Name))

        End If

        ' When MyCheck is False, duplicates can be added, and the name lookups then find only the
        ' first of them.
        Me.Insert(Me.Count, MyCategory)

        Return Me.Count - 1

    End Function
    Public Overridable Overloads Function CheckingExistingItem(ByVal Key As String) As Boolean

        Dim ReturnValue As Boolean

        If Me.Count <= 0 Then
        Else

            For Each MyItem As SolutionServer In Me

                ' Item names are never Nothing, because the Name getter substitutes an empty
                ' string.
                If MyItem.Name.ToUpper.Equals(Key.ToUpper) Then
                    ReturnValue = True
                    Exit For
                End If

            Next
        End If

        Return ReturnValue
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionServer
        Get
            Dim ReturnValue As SolutionServer = Nothing
            ' This returns Nothing when no name matches; when several match, the earliest one
            ' wins.
            If Me.Count <= 0 Then
            Else

                For Each MyItem As SolutionServer In Me
                    If MyItem.Name.ToUpper.Equals(Mykey.ToUpper) Then
                        ReturnValue = MyItem
                        Exit For
                    End If

                Next
            End If

            Return ReturnValue
        End Get
    End Property

End Class
