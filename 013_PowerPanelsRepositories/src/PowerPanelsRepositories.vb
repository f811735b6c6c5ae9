' Keeps a list of repositories that can be looked up by display name, ignoring case, and tries to
' keep those names unique. Both Add overloads append at the end and return the new index. If a
' name already exists, they return the index of the existing item instead. The two-argument Add
' can skip the check and allow duplicates. Item(String) and CheckingExistingItem each scan the
' whole list, comparing upper-cased names, so one checked Add can scan the list twice.
Imports Cydalio.Common
Imports Cydalio.DBServer

Public Class PowerPanelsRepositories
    Inherits List(Of PowerPanelsRepository)
    ''' <summary>
    ''' The Do loop always makes one pass, because both branches exit. Example: if "Sales" sits at
    ''' index 2, adding "SALES" adds nothing and returns 2.
    ''' </summary>
    Public Overloads Function Add(MyCategory As PowerPanelsRepository) As Integer
        Dim Ret As Integer
        Do
            If Not Me.CheckingExistingItem(MyCategory.DisplayName) Then
                Me.Insert(Me.Count, MyCategory)
                Ret = Me.Count - 1
                Exit Do
            Else
                ' A duplicate name is not added. The result is the index of the item with that name.
                Ret = Me.IndexOf(Me(MyCategory.DisplayName))
                Exit Do
            End If
        Loop
        Add = Ret
    End Function
    ''' <summary>
    ''' When MyCheck is True, this works like the one-argument Add. When it is False, the item is
    ''' appended even if its name is taken, and Item(String) then returns only the first of the
    ''' matches.
    ''' </summary>
    Public Overloads Function Add(MyCategory As PowerPanelsRepository, MyCheck As Boolean) As Integer
        Dim Ret As Integer
        Dim Flag As Boolean
        Dim AllReadyExists As Boolean
        Flag = MyCheck
        If Flag Then
            ' AllReadyExists is True when no item has the name, which is the case that inserts.
            AllReadyExists = Not Me.CheckingExistingItem(MyCategory.DisplayName)
            If AllReadyExists Then
                Me.Insert(Me.Count, MyCategory)
                Ret = Me.Count - 1
            Else
                Ret = Me.IndexOf(Me(MyCategory.DisplayName))
            End If
        Else
            Me.Insert(Me.Count, MyCategory)
            Ret = Me.Count - 1
        End If
        Add = Ret
    End Function
    ''' <summary>
    ''' Returns the first item whose DisplayName matches Mykey ignoring case, or Nothing when none
    ''' matches. Add relies on this to turn a matching name back into an index.
    ''' </summary>
    Default Overloads ReadOnly Property Item(Mykey As String) As PowerPanelsRepository
        Get
            If Me.Count <= 0 Then
                Return Nothing
            End If


            For Each c As PowerPanelsRepository In Me
                ' ToUpper uses the current culture, so what counts as a match can depend on the
                ' culture settings.
                If c.DisplayName.ToUpper().Equals(Mykey.ToUpper()) Then
                    Return c
                End If
            Next

            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' This is Overridable, and both Add overloads call it through Me. A derived list that
    ''' overrides it changes what Add treats as a duplicate.
    ''' </summary>
    Public Overridable Overloads Function CheckingExistingItem(Key As String) As Boolean
        If Me.Count <= 0 Then
            CheckingExistingItem = False
            Exit Function
        End If


        For Each c As PowerPanelsRepository In Me
            If c.DisplayName.ToUpper().Equals(Key.ToUpper()) Then
                CheckingExistingItem = True
                Exit Function
            End If
        Next


        CheckingExistingItem = False
    End Function
End Class
