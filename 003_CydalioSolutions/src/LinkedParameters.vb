Imports System.Collections.Generic

Public Class LinkedParameters
    Inherits List(Of LinkedParameter)

#Region "Methods"
    ''' <summary>
    ''' IDs are unique ignoring case. Insert at Count appends, so Count - 1 is the new index; for a
    ''' duplicate ID nothing is added and the index of the parameter holding that ID is returned.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As LinkedParameter) As Integer
        If Me.CheckingExistingItem(MyCategory.ID) = False Then
            Me.Insert(Count, MyCategory)
            Return Me.Count - 1
        Else
            Return Me.IndexOf(Me.Item(MyCategory.ID))
        End If
    End Function


    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As LinkedParameter
        Get
            If Me.Count <= 0 Then
                Return Nothing
            Else
                Dim ReturnValue As LinkedParameter
                Dim b As LinkedParameter
                For Each b In Me
                    If b.ID.ToUpper.Equals(Mykey.ToUpper) Then
                        ReturnValue = b
                        Exit For
                    End If
                Next ' b
                Return ReturnValue
            End If

        End Get
    End Property

    Public Function CheckingExistingItem(ByVal Key As String) As Boolean

        If Me.Count <= 0 Then
            Return False
        Else
            For Each PP As LinkedParameter In Me
                If PP.ID.ToUpper.Equals(Key.ToUpper) Then
                    Return True
                End If
            Next ' PP
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies go through Add, so entries whose IDs differ only in case keep just the first.
    ''' </summary>
    Public Function Clone() As LinkedParameters
        Dim ReturnValue As LinkedParameters
        ReturnValue = New LinkedParameters
        If Me.Count <= 0 Then
            Return ReturnValue
        Else
            Dim b As LinkedParameter
            For Each b In Me
                ReturnValue.Add(b.Clone)
            Next ' b
            Return ReturnValue
        End If


    End Function

#End Region
End Class
