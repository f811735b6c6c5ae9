' Keeps PivotParameter entries in a list with lookups by Name that ignore case. The indexer
' returns the first match, and CheckingExistingItem tells whether a name is in use; its overload
' skips entries whose Item equals a given ID.
Imports System.Collections.Generic


Public Class PivotParameters
    Inherits List(Of PivotParameter)


#Region "Objects"
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotParameter
        Get
            If Me.Count <= 0 Then
                Return Nothing
            Else
                Dim ReturnValue As PivotParameter
                Dim b As PivotParameter
                For Each b In Me
                    ' ToUpper on both sides makes key sales match Name SALES, and a Nothing Name
                    ' or key raises an exception here.
                    If b.Name.ToUpper.Equals(Mykey.ToUpper) Then
                        ReturnValue = b
                        Exit For
                    End If
                Next ' b
                Return ReturnValue
            End If

        End Get
    End Property
#End Region

#Region "Methods"
    Public Function CheckingExistingItem(ByVal Key As String) As Boolean

        If Me.Count <= 0 Then
            Return False
        Else
            For Each PP As PivotParameter In Me
                If PP.Name.ToUpper.Equals(Key.ToUpper) Then
                    Return True
                End If
            Next ' PP
            Return False
        End If
    End Function

    Public Function CheckingExistingItem(ByVal Key As String, ByVal MyID As String) As Boolean
        If Me.Count > 0 Then
            For Each PP As PivotParameter In Me
                ' Example: one entry named Sales whose Item equals MyID gives False for key sales,
                ' while a second SALES entry with a different Item gives True.
                If PP.Name.ToUpper.Equals(Key.ToUpper) AndAlso Not PP.Item.Equals(MyID) Then
                    Return True
                End If
            Next
            Return False
        Else
            Return False
        End If
    End Function
#End Region

End Class
