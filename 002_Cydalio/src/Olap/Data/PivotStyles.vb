' Keeps an ordered list of PivotStyle entries that are looked up by name without regard to case,
' with a second lookup that matches on each entry's value. Add scans for an existing name and
' returns that entry's index instead of storing it again, while the two-argument overload can skip
' that scan. SetProperty uses the name indexer to find an entry or create one, then assigns its
' value. Clone copies each entry through PivotStyle.Clone and keeps the original order.
#Region " Namespaces "
Imports System.Collections.Generic
#End Region

Namespace Olap.Data
Public Class PivotStyles
    Inherits List(Of PivotStyle)

#Region " Methods "
    ''' <summary>
    ''' Returns the new last index when the name is not yet present, e.g. 3 for a list of three.
    ''' Otherwise it returns the index of the first entry whose name matches.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As PivotStyle) As Integer
        Dim intIndex As Integer
        Dim Checking As Boolean

        Checking = Me.CheckingExistingItem(MyCategory.Name)

        If Not Checking Then
            Insert(Me.Count, MyCategory)
            intIndex = Me.Count - 1
        Else
            intIndex = Me.IndexOf(Me(MyCategory.Name))
        End If
        Return intIndex
    End Function
    ''' <summary>
    ''' Passing False skips the name scan, so duplicate names can be stored. Name lookups then reach
    ''' only the first of them.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As PivotStyle, ByVal MyCheck As Boolean) As Integer
        Dim intIndex As Integer
        Dim Checking As Boolean

        If MyCheck Then
            Checking = Me.CheckingExistingItem(MyCategory.Name)
            If Not Checking Then
                Insert(Me.Count, MyCategory)
                intIndex = Me.Count - 1
            Else
                intIndex = Me.IndexOf(Me(MyCategory.Name))
            End If
        Else
            Insert(Me.Count, MyCategory)
            intIndex = Me.Count - 1
        End If

        Return intIndex
    End Function
    ''' <summary>
    ''' Compares upper-cased names, so "Color" and "COLOR" count as the same key.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim MyCategory As PivotStyle
        Dim Checking As Boolean
        With Me
            If Me.Count <= 0 Then Return False

            For Each MyCategory In Me
                Checking = MyCategory.Name.ToUpper.Equals(Key.ToUpper)
                If Checking Then
                    Return True
                End If
            Next
        End With
        Return False
    End Function
    ''' <summary>
    ''' Default string indexer that searches linearly and returns the first case-insensitive name
    ''' match. It returns Nothing for an empty list or when no name matches.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotStyle
        Get
            With Me
                Dim Checking As Boolean
                Dim MyCategory As PivotStyle
                If Me.Count <= 0 Then GoTo NoItem

                For Each MyCategory In Me
                    Checking = MyCategory.Name.ToUpper.Equals(Mykey.ToUpper)
                    If Checking Then Return MyCategory
                Next

            End With
NoItem:
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ItemByValue(ByVal Mykey As String) As PivotStyle
        Get
            With Me
                Dim HasValue As Boolean
                Dim Checking As Boolean
                Dim MyCategory As PivotStyle
                If Me.Count <= 0 Then GoTo NoItem

                ' Entries whose Value is Nothing are skipped. Others go through CStr, so each
                ' non-null value must be convertible to a string.
                For Each MyCategory In Me
                    HasValue = MyCategory.Value IsNot Nothing
                    If HasValue Then
                        Checking = CStr(MyCategory.Value).ToUpper.Equals(Mykey.ToUpper)
                        If Checking Then Return MyCategory
                    End If
                Next

            End With

NoItem:
            Return Nothing
        End Get
    End Property
    Public Function Clone() As PivotStyles
        Dim MyStyleTemp As New PivotStyles
        Dim MyStyle As PivotStyle

        With Me
            If Me.Count <= 0 Then Return MyStyleTemp
            For Each MyStyle In Me
                ' Passing False copies every element in order, including entries with duplicate
                ' names.
                MyStyleTemp.Add(MyStyle.Clone, False)
            Next
        End With

        Return MyStyleTemp
    End Function

    ''' <summary>
    ''' When the name already exists, MyType is ignored and only the value of the existing entry
    ''' changes. A new entry gets the given type and an empty string.
    ''' </summary>
    Public Sub SetProperty(ByVal MyName As String, ByVal MyType As Type, ByVal MyValue As Object)
        Dim MyStyle As PivotStyle
        MyStyle = Me(MyName)
        If MyStyle Is Nothing Then
            MyStyle = New PivotStyle(MyName, MyType, String.Empty)
            Me.Add(MyStyle)
        End If
        MyStyle.Value = MyValue
    End Sub

    Public Sub SetProperty(ByVal MyName As String, ByVal MyValue As Object)
        Dim MyStyle As PivotStyle
        MyStyle = Me(MyName)
        If MyStyle Is Nothing Then
            ' New entries created through this overload are typed as Object.
            MyStyle = New PivotStyle(MyName, GetType(Object), String.Empty)
            Me.Add(MyStyle)
        End If
        MyStyle.Value = MyValue
    End Sub
#End Region

End Class

End Namespace
