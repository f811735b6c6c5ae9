' Holds pivot measures as a list keyed case-insensitively by Name, and builds subsets and copies
' from it. Add appends only names not yet present, checked through CheckingExistingItem, which
' compares upper-cased names as the string indexer does. NumericMeasures and Clone walk the items
' in order and fill a fresh collection through Add, so their results keep names unique too.
Option Strict On
Imports Cydalio.Common
Namespace Olap.Data
Public Class PivotMeasures
    Inherits Generic.List(Of PivotMeasure)
    ''' <summary>
    ''' Because Add is Shadows, a call made through a List(Of PivotMeasure) reference reaches the
    ''' base Add and skips the name check.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As PivotMeasure) As Integer
        Dim Index As Integer
        Dim Ajouter As Boolean
        ' Names such as "Sales" and "SALES" count as duplicates, since both sides are upper-cased
        ' before comparing.
        Ajouter = Not CheckingExistingItem(MyCategory.Name)
        If Ajouter Then
            ' Inserting at Count appends, so after the insert the new item sits at Count - 1.
            Insert(Count, MyCategory)
            Index = Count - 1
        Else
            ' On a duplicate name this returns the index of the stored item with that name.
            Index = IndexOf(Item(MyCategory.Name))
        End If
        Return Index
    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Count <= 0 Then Return False
        Dim Myitem As PivotMeasure
        For Each Myitem In Me
            If Myitem.Name.ToUpper.Equals(Key.ToUpper) Then
                Return True
            End If
        Next
        Return False
    End Function
    Public ReadOnly Property IsNumericMeasurePresent() As Boolean
        Get
            Dim item As PivotMeasure
            If Count <= 0 Then Return False
            For Each item In Me
                If item.IsNumeric Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotMeasure
        Get
            If Count <= 0 Then Return Nothing
            For Each acte As PivotMeasure In Me
                If acte.Name.ToUpper.Equals(Mykey.ToUpper) Then
                    Return acte
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property NumericMeasures() As PivotMeasures
        Get
            Dim OldMeasures As New PivotMeasures
            If Count <= 0 Then Return OldMeasures
            For Each test As PivotMeasure In Me
                ' The result holds the same measure objects, not copies.
                If test.IsNumeric Then OldMeasures.Add(test)
            Next
            Return OldMeasures
        End Get
    End Property

    Public Function Clone_Exceptions() As PivotExceptions
        Dim NewVariable As New PivotExceptions
        If Count <= 0 Then Return NewVariable
        For Each item As PivotMeasure In Me
            ' Exceptions from every qualifying measure are cloned and merged into one flat
            ' collection.
            If item.IsNumeric AndAlso item.IsExceptionDefined Then
                Dim exc As PivotException
                For Each exc In item.PivotExceptions
                    NewVariable.Add(exc.Clone)
                Next
            End If
        Next
        Return NewVariable
    End Function
    Public Function Clone() As PivotMeasures
        Dim Expenses As New PivotMeasures
        If Count <= 0 Then Return Expenses
        For Each c As PivotMeasure In Me
            Expenses.Add(c.Clone)
        Next
        Return Expenses
    End Function
End Class
End Namespace
