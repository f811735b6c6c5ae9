Namespace Olap.Data
''' <summary>
''' Members Collection
''' </summary>
Public Class PivotMembers
    Inherits List(Of PivotMember)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Add multiple instance of the member that has the same 
    ''' Unique Name to the MyCategory, it simply increccess number of 
    ''' occurences of the member. 
    ''' </summary>
    Public Function Add(ByVal MyCategory As PivotMember) As Integer
        ' Here checking should be done to prevent
        ' dublication in one structure
        If Not Me.CheckingExistingItem(MyCategory.UniqueName) Then
            MyCategory.Occurences = 1
            ' Inserting at Count appends, so the new member's index is Count - 1.
            Me.Insert(Count, MyCategory)
            Return Count - 1
        Else
            Dim index As Integer = IndexOf(Me.Item(MyCategory.UniqueName))
            Me.Item(index).Occurences = Me.Item(index).Occurences + 1
            Return index
        End If
    End Function

    ''' <summary>
    ''' Both names are upper-cased before comparing, so "a" and "A" count as the same member. A
    ''' member with a Nothing UniqueName, or a Nothing Key, throws a NullReferenceException.
    ''' </summary>
    Public Overridable Overloads Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Count <= 0 Then
            GoTo Cont1
        End If
        Dim lngTemVar As PivotMember
        For Each lngTemVar In Me
            If lngTemVar.UniqueName.ToUpper.Equals(Key.ToUpper) Then
                Return True
            End If
        Next lngTemVar
Cont1:
        Return False


    End Function

    ''' <summary>
    ''' This is a linear search that returns the first case-insensitive match, or Nothing when there
    ''' is none, unlike the inherited Integer indexer, which throws.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotMember
        Get
            If Count <= 0 Then
                GoTo Cont1
            End If
            Dim lngTemVar As PivotMember
            For Each lngTemVar In Me
                If lngTemVar.UniqueName.ToUpper.Equals(Mykey.ToUpper) Then
                    Return lngTemVar
                End If
            Next lngTemVar
Cont1:
            Return Nothing

        End Get
    End Property
End Class
End Namespace
