''' <summary>
''' Keeps a list of SolutionMeasureGroup objects that can be found by name, ignoring case. Both Add
''' overloads return the group's index: a new group is appended at the end, while a name that is
''' already present returns the first match's index unless MyCheck is False. Because Add is Shadows,
''' calling Add through a List(Of SolutionMeasureGroup) reference uses the base method and skips the
''' name check.
''' </summary>
Public Class SolutionMeasureGroups : Inherits List(Of SolutionMeasureGroup)

#Region "Adding Method"

    Public Shadows Function Add(ByVal MyCategory As SolutionMeasureGroup) As Integer

        ' Names are compared with ToUpper, so "Cost" and "COST" count as the same group and the
        ' second is not appended.
        If CheckingExistingItem(MyCategory.Name) = False Then
            Insert(Count, MyCategory)
            Return Count - 1
        Else
            ' Returns the index of the existing group with the same name.
            Return IndexOf(Me.Item(MyCategory.Name))
        End If

    End Function

    Public Shadows Function Add(ByVal MyCategory As SolutionMeasureGroup, ByVal MyCheck As Boolean) As Integer

        If MyCheck = True Then
            If CheckingExistingItem(MyCategory.Name) = False Then
                Insert(Count, MyCategory)
                Return Count - 1
            Else
                Return IndexOf(Me.Item(MyCategory.Name))
            End If
        Else
            ' With MyCheck False the group is appended even if its name exists, and Item then
            ' finds only the earlier one.
            Insert(Count, MyCategory)
        End If

        Return Count - 1

    End Function

#End Region


#Region "Checking Method"

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

        'check item existed
        If Me.Count > 0 Then
            For Each MyTabCategory As SolutionMeasureGroup In Me
                ' Both Name and Key are upper-cased, so a Nothing value on either side throws a
                ' NullReferenceException.
                If MyTabCategory.Name.ToUpper.Equals(Key.ToUpper) Then Return True
            Next
        Else
            Return False
        End If

        Return False

    End Function


#End Region


    ''' <summary>
    ''' Returns the first group in list order whose name matches, or Nothing if none does.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionMeasureGroup
        Get
            If Me.Count > 0 Then
                For Each MyItem As SolutionMeasureGroup In Me
                    If MyItem.Name.ToUpper.Equals(Mykey.ToUpper) Then Return MyItem
                Next
            Else
                Return Nothing
            End If

            Return Nothing

        End Get
    End Property

    Public Sub New()
    End Sub

End Class
