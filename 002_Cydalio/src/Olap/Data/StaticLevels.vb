' Keeps an ordered list of StaticLevel items keyed by their UN text, compared without regard to
' case. Adding runs a duplicate check and, on a match, uses the string indexer to find the item
' already stored. In that case nothing is appended and the caller gets that item's index instead.
' Clone rebuilds the list through the same checked Add.
Namespace Olap.Data
    Public Class StaticLevels
        Inherits System.Collections.Generic.List(Of StaticLevel)

        ''' <summary>
        ''' Returns the new last index after an append. If the UN already matches ignoring case, it
        ''' returns the position of the first matching item and drops the passed item.
        ''' </summary>
        Public Shadows Function Add(ByVal MyCategory As StaticLevel) As Integer
            If Me.CheckingExistingItem(MyCategory.UN) = False Then
                Me.Insert(Count, MyCategory)
                Add = MyBase.Count - 1

            Else
                Add = MyBase.IndexOf(Me(MyCategory.UN))


            End If


        End Function

        ''' <summary>
        ''' With MyCheck False the item is appended even when its UN repeats, so later lookups by UN
        ''' still return only the earliest one.
        ''' </summary>
        Public Shadows Function Add(ByVal MyCategory As StaticLevel, ByVal MyCheck As Boolean) As Integer
            Dim MyBoolean As Boolean
            If MyCheck = False Then
                Me.Insert(Count, MyCategory)
                Add = MyBase.Count - 1
                Exit Function
            End If
            MyBoolean = Me.CheckingExistingItem(MyCategory.UN) = False
            If MyBoolean = True Then
                Me.Insert(Count, MyCategory)
                Add = MyBase.Count - 1
            Else
                Add = Me.IndexOf(Me(MyCategory.UN))


            End If


        End Function

        ''' <summary>
        ''' Scans in list order and stops at the first case-insensitive match; an empty list or no
        ''' match leaves the result at its default False.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim Nx As Boolean
            Dim YY As StaticLevel

            If MyBase.Count <= 0 Then
                CheckingExistingItem = False
                Exit Function
            End If
            For Each YY In Me
                Nx = YY.UN.ToUpper.Equals(Key.ToUpper)
                If Nx = True Then
                    CheckingExistingItem = True
                    Exit For
                End If

            Next

        End Function

        ''' <summary>
        ''' Returns the first item in list order whose UN matches ignoring case, or Nothing when
        ''' none does.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As StaticLevel
            Get
                Dim MyLevel As StaticLevel

                If MyBase.Count <= 0 Then
                    Return Nothing
                End If
                For Each MyLevel In Me
                    If MyLevel.UN.ToUpper.Equals(Mykey.ToUpper) Then
                        Return MyLevel
                    End If
                Next
                Return Nothing
            End Get
        End Property


        Public Function Clone() As StaticLevels
            Dim MyDimensions As StaticLevels

            Dim MyDimension As StaticLevel


            MyDimensions = New StaticLevels
            For Each MyDimension In Me
                ' The checked Add means items sharing a UN in the source appear only once in the
                ' copy.
                MyDimensions.Add(MyDimension.Clone)
            Next
            Return MyDimensions
        End Function

    End Class
End Namespace
