' Two list types keep solutions and solution folders unique by DisplayLocation, comparing
' locations without regard to case by upper-casing both sides. Add calls CheckingExistingItem
' before inserting. When a match exists, Add finds the earlier entry through the string indexer
' and returns its position instead of adding a duplicate.
Imports System.ComponentModel
Imports Cydalio.Common

Public Class Solutions
    Inherits List(Of Solution)
    Public Sub New()
    End Sub
    ''' <summary>
    ''' A new item goes at the end, so its index is Count - 1 after the insert. For example, with
    ''' "Main" at index 0, adding an item whose DisplayLocation is "MAIN" leaves the list unchanged
    ''' and returns 0.
    ''' </summary>
    Overloads Function Add(ByVal MyCategory As Solution) As Integer
        Dim intIndex As Integer
        If Not CheckingExistingItem(MyCategory.DisplayLocation) Then
            Insert(Count, MyCategory)
            intIndex = Count - 1
        Else
            intIndex = MyBase.IndexOf(Me.Item(MyCategory.DisplayLocation))
        End If
        Return intIndex
    End Function
    ''' <summary>
    ''' Overridable, so a subclass that changes the match rule also changes when Add inserts.
    ''' </summary>
    Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim item As Solution
        Dim Found As Boolean
        If Count <= 0 Then
        Return False
        End If
        For Each item In Me
            If (item.DisplayLocation).ToUpper.Equals(Key.ToUpper) Then
                Found = True
                Exit For
            End If
        Next
        Return Found
    End Function
    ''' <summary>
    ''' Scans from the start and returns the first entry that matches without regard to case, or
    ''' Nothing when none does.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Solution
        Get
            Dim mymodel As Solution
            Dim entry As Solution
            If Count <= 0 Then
                Return Nothing
            End If
            For Each entry In Me
                If (entry.DisplayLocation).ToUpper.Equals(Mykey.ToUpper) Then
                    mymodel = entry
                    Exit For
                End If
            Next
            Return mymodel
        End Get
    End Property
End Class
Public Class SolutionFolders
    Inherits List(Of SolutionFolder)
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Same rule as Solutions.Add: insert at the end when the location is new, otherwise return the
    ''' index of the stored entry.
    ''' </summary>
    Overloads Function Add(ByVal MyCategory As SolutionFolder) As Integer
        Dim intIndex As Integer
        If Not CheckingExistingItem(MyCategory.DisplayLocation) Then
            Insert(Count, MyCategory)
            intIndex = Count - 1
        Else
            intIndex = MyBase.IndexOf(Me.Item(MyCategory.DisplayLocation))
        End If
        Return intIndex
    End Function
    Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim item As SolutionFolder
        Dim Found As Boolean
        If Count <= 0 Then
            Return False
        End If
        For Each item In Me
            If (item.DisplayLocation).ToUpper.Equals(Key.ToUpper) Then
                Found = True
                Exit For
            End If
        Next
        Return Found
    End Function
    ''' <summary>
    ''' The first match wins; the result is Nothing when the list is empty or nothing matches.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionFolder
        Get
            Dim mymodel As SolutionFolder
            Dim entry As SolutionFolder
            If Count <= 0 Then
                Return Nothing
            End If
            For Each entry In Me
                If (entry.DisplayLocation).ToUpper.Equals(Mykey.ToUpper) Then
                    mymodel = entry
                    Exit For
                End If
            Next
            Return mymodel
        End Get
    End Property
End Class
