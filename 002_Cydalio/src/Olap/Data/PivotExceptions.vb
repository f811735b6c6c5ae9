' Keeps a list of pivot exceptions that is unique by measure name plus name, with both compared
' case-insensitively by upper-casing. Add first checks for an existing match. It then either
' appends the new item or returns the index of the match, which it finds through Item. IsValidName
' checks only the name, across all measures.
Namespace Olap.Data
Public Class PivotExceptions
    Inherits List(Of PivotException)

#Region "Public methods"


    Public Overloads Function Add(ByVal MyCategory As PivotException) As Integer

        Dim myExists As Boolean

        myExists = CheckingExistingItem(MyCategory.MeasureName, MyCategory.Name)

        If Not myExists Then

            ' Inserting at Count appends the item, so its index is Count - 1; with 2 items, the
            ' new one lands at index 2.
            Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        Else

            ' A duplicate is not added, and the caller gets the index of the first
            ' case-insensitive match instead.
            Return IndexOf(Me.Item(MyCategory.MeasureName, MyCategory.Name))

        End If

    End Function

    Public Overridable Function CheckingExistingItem(ByVal MyMeasureName As String, ByVal MyKey As String) As Boolean

        If Me.Count <= 0 Then Return False

        For Each mycat As PivotException In Me

            If mycat.MeasureName.ToUpper.Equals(MyMeasureName.ToUpper) Then

                If mycat.Name.ToUpper.Equals(MyKey.ToUpper) Then

                    Return True

                End If

            End If

        Next

        Return False

    End Function

    Default Public Overloads ReadOnly Property Item(ByVal MyMeasureName As String, ByVal Mykey As String) As PivotException
        Get
            If Me.Count <= 0 Then Return Nothing

            For Each mycat As PivotException In Me

                If mycat.MeasureName.ToUpper.Equals(MyMeasureName.ToUpper) Then
                    If mycat.Name.ToUpper.Equals(Mykey.ToUpper) Then

                        Return mycat
                    End If

                End If

            Next

            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IsValidName(ByVal MyName As String) As Boolean
        Get
            ' Null or empty names are rejected, and any other name is valid only if no exception
            ' under any measure already uses it.
            If String.IsNullOrEmpty(MyName) Then Return False

            If Me.Count <= 0 Then Return True

            For Each mycat As PivotException In Me

                If mycat.Name.ToUpper.Equals(MyName.ToUpper) Then

                    Return False

                End If

            Next

            Return True
        End Get
    End Property

#End Region


End Class
End Namespace
