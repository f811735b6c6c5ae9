' Holds the settings for a quadrant graph query, plus a list of them keyed by PanelID and compared
' case-insensitively by upper-casing both sides. Add relies on CheckingExistingItem to refuse
' duplicate keys, and on the string indexer to find the stored match.
Namespace BIAnalysis.RankStability
    Public Class RankQuadrantGraphQuery
        Public Caption As String
        Public UniqueName As String
        Public PanelID As String
        Public Tag As Object
        Public QuadrantColors As String
    End Class

    Public Class RankQuadrantGraphQueries
        Inherits Generic.List(Of RankQuadrantGraphQuery)
        ''' <summary>
        ''' Appends only when no stored query shares the PanelID, ignoring case. Otherwise the
        ''' argument is not stored. For example, adding "p1" when "P1" sits at index 0 returns 0 and
        ''' Count is unchanged.
        ''' </summary>
        Overloads Function Add(ByVal MyCategory As RankQuadrantGraphQuery) As Integer
            If Not CheckingExistingItem(MyCategory.PanelID) Then
                Insert(Me.Count, MyCategory)
            Else
                ' The index of the stored query whose PanelID matched.
                Return IndexOf(Me(MyCategory.PanelID))
            End If
            Return Me.Count - 1
        End Function

        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            ' An empty list returns False without reading Key.
            If Me.Count <= 0 Then Return False
            Try
                For Each objItem In Me
                    If objItem.PanelID.ToUpper.Equals(Key.ToUpper) Then
                        Return True
                    End If
                Next
            Finally

            End Try
            Return False
        End Function


        ''' <summary>
        ''' Returns the first match ignoring case, or Nothing. It sits beside the inherited integer
        ''' indexer.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As RankQuadrantGraphQuery
            Get
                If Me.Count <= 0 Then Return Nothing
                If Me.Count > 0 Then
                    For Each objItem In Me
                        If objItem.PanelID.ToUpper.Equals(Mykey.ToUpper) Then
                            Return objItem
                        End If
                    Next
                End If
                Return Nothing
            End Get
        End Property
    End Class
End Namespace
