''' <summary>
''' Keeps a list of DBProcedure objects tied to the DBDatabase given at construction, looked up by
''' name without regard to case. Both Add overloads ask CheckingExistingItem first, so a repeated
''' name is not appended unless the caller turns the check off, and the string indexer finds items
''' by the same name rule.
''' </summary>
Public Class DBProcedures
    Inherits List(Of DBProcedure)

    Protected mvarDBDatabase As DBDatabase

    Public Sub New(ByVal MyServer As DBDatabase)
        MyBase.New()

        mvarDBDatabase = MyServer

    End Sub

    Public Overloads Function Add(ByVal MyCategory As DBProcedure) As Integer
        Dim Index As Integer
        ' A name already present is not appended again; the index then comes from IndexOf, which
        ' matches the item itself rather than its name, so a different object sharing the name
        ' gives -1.
        If Not CheckingExistingItem(MyCategory.Name) Then
            ' Inserting at Count appends, so the new item sits at Count - 1.
            Insert(Me.Count, MyCategory)
            Index = Me.Count - 1
        Else
            Index = Me.IndexOf(MyCategory)
        End If
        Return Index
    End Function

    Public Overloads Function Add(ByVal MyCategory As DBProcedure, ByVal MyCheck As Boolean) As Integer
        'ByVal MyCheck as boolean, do you want to check for existing product ...

        Dim Index As Integer

        Dim Check As Boolean = True
        ' With MyCheck False, Check stays True and the item is appended even when its name exists.
        If MyCheck = True Then Check = Not CheckingExistingItem(MyCategory.Name)

        If Check = False Then
            Index = Me.IndexOf(MyCategory)
        Else
            If MyCheck = True Then
                Insert(Me.Count, MyCategory)
            Else
                Insert(Me.Count, MyCategory)
            End If

            Index = Me.Count - 1
        End If

        Return Index
    End Function

    ''' <summary>
    ''' Overridable, so a derived list changes the duplicate rule used by both Add overloads.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

        Dim ReturnValue As Boolean
        Dim MyObj As DBProcedure
        Dim MyCheck As Boolean

NextStep:
        ' An empty list returns the default False.
        If Me.Count <= 0 Then
            GoTo EndProcess
        End If
        For Each MyObj In Me
            If MyObj.Name.ToUpper.Equals(Key.ToUpper) Then
                MyCheck = True
                GoTo LastProcess
            End If
        Next MyObj
LastProcess:
        If MyCheck Then
            ReturnValue = True
        Else
            ReturnValue = False
        End If
EndProcess:
        Return ReturnValue

    End Function

    Default ReadOnly Property Item(ByVal Mykey As String) As DBProcedure
        Get
            Dim MyObj As DBProcedure
            Dim MyCheck As Boolean
            Dim ReturnValue As DBProcedure

NextStep:
            If Me.Count <= 0 Then
                ReturnValue = Nothing
                GoTo EndProcess
            End If

            For Each MyObj In Me
                ' Both sides are upper-cased, so "GetOrders" finds "GETORDERS"; the first match
                ' wins and no match gives Nothing.
                If MyObj.Name.ToUpper.Equals(Mykey.ToUpper) Then
                    MyCheck = True
                    ReturnValue = MyObj
                    Exit For
                End If
            Next MyObj

            If Not MyCheck Then
                ReturnValue = Nothing
            End If

EndProcess:
            Return ReturnValue
        End Get
    End Property

    Public ReadOnly Property DBDatabase() As DBDatabase
        Get
            Return mvarDBDatabase
        End Get
    End Property

End Class
