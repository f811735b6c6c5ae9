' Keeps a list of RankQuadrantGraph objects keyed by Name, with names compared case-insensitively
' by upper-casing. Both Add overloads append at the end and return the new index, or return the
' index of an existing same-named graph. The string indexer finds that graph, and IndexOf then
' locates the same stored instance.
Namespace BIAnalysis.RankStability
    Public Class RankQuadrantGraphs
        Inherits Generic.List(Of RankQuadrantGraph)

        ''' <summary>
        ''' Never stores two graphs whose names differ only by case. The duplicate argument is
        ''' dropped and the earlier graph's index comes back.
        ''' </summary>
        Overloads Function Add(ByVal MyCategory As RankQuadrantGraph) As Integer
            If Not CheckingExistingItem(MyCategory.Name) Then
                Insert(Me.Count, MyCategory)
            Else
                ' The index of the stored graph whose name matched.
                Return IndexOf(Me(MyCategory.Name))
            End If
            Return Me.Count - 1
        End Function


        ''' <summary>
        ''' When MyCheck is True this behaves like the single-argument Add. When it is False the
        ''' name check is skipped, so same-named graphs can be stored. The string indexer and
        ''' CheckingExistingItem then only ever see the first of them.
        ''' </summary>
        Overloads Function Add(ByVal MyCategory As RankQuadrantGraph, ByVal MyCheck As Boolean) As Integer
            Dim flag As Boolean = MyCheck
            Dim ReturnValue As Integer = 0
            If flag Then
                If Not CheckingExistingItem(MyCategory.Name) Then
                    Insert(Me.Count, MyCategory)
                    ReturnValue = Me.Count - 1
                Else
                    ReturnValue = IndexOf(Me(MyCategory.Name))
                End If
            Else
                ' Inserting at Count appends, so Count - 1 is the new item's index.
                Insert(Me.Count, MyCategory)
                ReturnValue = Me.Count - 1
            End If
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Linear scan that returns the first graph whose name matches ignoring case. An empty list
        ''' yields Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As RankQuadrantGraph
            Get
                If Me.Count <= 0 Then Return Nothing
                If Me.Count > 0 Then
                    For Each objItem In Me
                        If objItem.Name.ToUpper.Equals(Mykey.ToUpper) Then
                            Return objItem
                        End If
                    Next
                End If
                Return Nothing
            End Get
        End Property


        Public Function CheckingExistingItem(ByVal Key As String) As Boolean
            If Me.Count <= 0 Then Return False
            Try
                For Each objItem In Me
                    If objItem.Name.ToUpper.Equals(Key.ToUpper) Then
                        Return True
                    End If
                Next
            Finally

            End Try
            Return False
        End Function

    End Class


End Namespace
