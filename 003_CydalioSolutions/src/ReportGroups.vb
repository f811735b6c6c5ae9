''' <summary>
''' Holds a sheet's ReportGroup objects as a list and adds case-insensitive lookup by each group's
''' Name, comparing upper-cased text. The indexer returns the first group whose name matches the
''' key, or Nothing. CheckingExistingItem answers only whether such a group exists. Both return at
''' once on an empty list and walk an explicit enumerator, disposing it in Finally even when a match
''' returns early. Because each Name is read from the group's XML, lookups reflect the current
''' document content.
''' </summary>
Public Class ReportGroups
    Inherits List(Of ReportGroup)

    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As ReportGroup
        Get
            Dim MyReportGroup As ReportGroup
            Dim MyEnumerator As List(Of ReportGroup).Enumerator
            Dim MyResult As Boolean
            With Me
                If .Count <= 0 Then
                    Return Nothing
                End If

                MyEnumerator = .GetEnumerator()

                Try


                    Do While MyEnumerator.MoveNext()
                        MyReportGroup = MyEnumerator.Current

                        MyResult = MyReportGroup.Name.ToUpper.Equals(Mykey.ToUpper)

                        If MyResult Then Return MyReportGroup
                    Loop
                Finally
                    MyEnumerator.Dispose()
                End Try
            End With

            Return Nothing

        End Get
    End Property

    Public Function CheckingExistingItem(ByVal Key As String) As Boolean

        Dim MyReportGroup As ReportGroup
        Dim MyEnumerator As List(Of ReportGroup).Enumerator
        Dim MyResult As Boolean
        With Me
            If .Count <= 0 Then
                Return False
            End If

            MyEnumerator = .GetEnumerator()

            Try


                Do While MyEnumerator.MoveNext()
                    MyReportGroup = MyEnumerator.Current

                    MyResult = MyReportGroup.Name.ToUpper.Equals(Key.ToUpper)

                    If MyResult Then Return True
                Loop
            Finally
                MyEnumerator.Dispose()
            End Try
        End With
        Return False
    End Function
End Class
