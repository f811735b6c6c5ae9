' Keeps a list of ParserMeasure objects looked up by unique name, ignoring case. The one-argument
' Add, and Add with MyCheck True, first call CheckingExistingItem. On a match they return the
' index of the stored measure, found through the default property, instead of appending.
Namespace OlapParser
    Public Class ParserMeasures
        Inherits List(Of ParserMeasure)
        Public Overloads Function Add(MyCategory As ParserMeasure) As Integer
            If CheckingExistingItem(MyCategory.UniqueName) = False Then
                MyBase.Insert(Count, MyCategory)
                Return Count - 1
            Else
                ' For example, with "[Measures].[Sales]" at index 0, adding "[measures].[sales]"
                ' returns 0 and Count stays 1.
                Return MyBase.IndexOf(Me.Item(MyCategory.UniqueName))
            End If
        End Function
        ''' <summary>
        ''' With MyCheck False the measure is appended even when its name is already present, and
        ''' the string indexer then returns only the first of the duplicates.
        ''' </summary>
        Public Overloads Function Add(MyCategory As ParserMeasure, MyCheck As Boolean) As Integer
            If MyCheck = True Then
                If CheckingExistingItem(MyCategory.UniqueName) = True Then
                    Return IndexOf(Me.Item(MyCategory.UniqueName))
                End If
            End If
            MyBase.Insert(Count, MyCategory)
            Return Count - 1
        End Function

        Public Overloads Function CheckingExistingItem(Key As String) As Boolean
            If MyBase.Count <= 0 Then Return False
            For Each Item As ParserMeasure In Me
                If Item.UniqueName.ToUpper.Equals(Key.ToUpper) Then Return True
            Next
            Return False
        End Function
        Private Overloads Function CheckingExistingItem(MyCategory As ParserMeasure) As Boolean
            If MyBase.Count <= 0 Then Return False
            For Each Item As ParserMeasure In Me
                ' Unlike the string overload, this comparison is case-sensitive.
                If Item.UniqueName.Equals(MyCategory.UniqueName) Then Return True
            Next
            Return False
        End Function

        Default Public Overloads ReadOnly Property Item(Mykey As String) As ParserMeasure
            Get
                If MyBase.Count <= 0 Then Return Nothing
                For Each Measure As ParserMeasure In Me
                    If Measure.UniqueName.ToUpper.Equals(Mykey.ToUpper) Then Return Measure
                Next
                Return Nothing
            End Get
        End Property
    End Class
End Namespace
