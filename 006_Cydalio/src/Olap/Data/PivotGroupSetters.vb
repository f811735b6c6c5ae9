' Keeps an ordered list of PivotGroupSetter items in which each UniqueName and MeasureName pair is
' stored once. Add checks for the pair with the private two-key check. If the pair is found, Add
' returns the index of the item already stored through the two-key indexer, so both use the same
' case-sensitive comparison. Lookup by UniqueName alone ignores case, while lookup by the pair
' does not.
Option Explicit On
Option Strict On
Imports Cydalio.Olap.Win
Namespace Olap.Data

    Public Class PivotGroupSetters
        Inherits List(Of PivotGroupSetter)

        ''' <summary>
        ''' Returns the index of an existing item whose UniqueName and MeasureName match exactly,
        ''' and the list is left unchanged; otherwise it appends and returns the new last index, so
        ''' a list holding 3 items returns 3.
        ''' </summary>
        Public Function Add(ByVal MyCategory As PivotGroupSetter) As Integer
            If CheckingExistingItem(CType(MyCategory.UniqueName, String), CType(MyCategory.MeasureName, String)) Then
                ' The indexer finds the first matching item, so IndexOf gives the position of that
                ' earlier item and not of the one passed in.
                Return MyBase.IndexOf(Me(MyCategory.UniqueName, MyCategory.MeasureName))
            Else
                ' Inserting at Count appends, which is why Count minus one is the new item's
                ' index.
                MyBase.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            End If
        End Function

        ''' <summary>
        ''' Compares UniqueName only and keeps its case, so "Year" and "year" count as different
        ''' keys.
        ''' </summary>
        Private Function CheckingExistingItem(ByVal Mykey As String) As Boolean
            If Me.Count <= 0 Then Return False
            Dim tmpitem As PivotGroupSetter
            Dim Enum1 As System.Collections.Generic.List(Of PivotGroupSetter).Enumerator
            Dim blnValue As Boolean
            Try
                Enum1 = Me.GetEnumerator
                While Enum1.MoveNext
                    tmpitem = CType(Enum1.Current, PivotGroupSetter)
                    blnValue = CType(tmpitem.UniqueName, String).Equals(Mykey)
                    If blnValue Then Return True
                End While
            Finally
                ' Finally disposes the enumerator on every exit, including the early Return inside
                ' the loop.
                Enum1.Dispose()
            End Try
            Return False
        End Function
        Private Function CheckingExistingItem(ByVal Mykey As String, ByVal MyMeasureName As String) As Boolean
            If Me.Count <= 0 Then Return False
            Dim tmpitem As PivotGroupSetter
            Dim Enum1 As System.Collections.Generic.List(Of PivotGroupSetter).Enumerator
            Dim blnValue As Boolean
            Try
                Enum1 = Me.GetEnumerator
                While Enum1.MoveNext
                    tmpitem = CType(Enum1.Current, PivotGroupSetter)
                    ' Both names must match exactly for the pair to count as already present.
                    If CType(tmpitem.UniqueName, String).Equals(Mykey) AndAlso _
                                CType(tmpitem.MeasureName, String).Equals(MyMeasureName) Then Return True
                End While
            Finally
                Enum1.Dispose()
            End Try
            Return False
        End Function
        ''' <summary>
        ''' Upper-cases both sides, so the match ignores case; it returns the first match in list
        ''' order, or Nothing for an empty list or no match.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyKey As String) As PivotGroupSetter
            Get
                If Me.Count <= 0 Then Return Nothing
                Dim tmpitem As PivotGroupSetter
                Dim Enum1 As System.Collections.Generic.List(Of PivotGroupSetter).Enumerator
                Dim blnValue As Boolean
                Try
                    Enum1 = Me.GetEnumerator
                    While Enum1.MoveNext
                        tmpitem = CType(Enum1.Current, PivotGroupSetter)
                        blnValue = CType(tmpitem.UniqueName, String).ToUpper.Equals(MyKey.ToUpper)
                        If blnValue Then Return tmpitem
                    End While
                Finally
                    Enum1.Dispose()
                End Try
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Case-sensitive on both names, unlike the single-key overload; Nothing when no pair
        ''' matches.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyKey As String, ByVal MyMeasureName As String) As PivotGroupSetter
            Get
                If Me.Count <= 0 Then Return Nothing
                Dim tmpitem As PivotGroupSetter
                Dim Enum1 As System.Collections.Generic.List(Of PivotGroupSetter).Enumerator
                Dim blnValue As Boolean
                Try
                    Enum1 = Me.GetEnumerator
                    While Enum1.MoveNext
                        tmpitem = CType(Enum1.Current, PivotGroupSetter)
                        If CType(tmpitem.UniqueName, String).Equals(MyKey) AndAlso _
                                CType(tmpitem.MeasureName, String).Equals(MyMeasureName) Then
                            blnValue = True
                        Else
                            blnValue = False
                        End If
                        If blnValue Then Return tmpitem
                    End While
                Finally
                    Enum1.Dispose()
                End Try
                Return Nothing
            End Get
        End Property

    End Class
End Namespace
