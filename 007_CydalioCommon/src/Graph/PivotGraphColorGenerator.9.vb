Namespace Graph
''' <summary>
''' This class provides methods for deserializing and reading from the XML file containing color values for graphs.
''' </summary>
Partial Public Class PivotGraphColorGenerator

End Class


''' <summary>
''' List of colors
''' 
''' Level: Public
''' </summary>
Public Class PivotGraphColorSchema2s
    Inherits List(Of PivotGraphColorGenerator)

#Region "Constructor/Destructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region


#Region " Methods for this class "

    ''' <summary>
    '''  Adds the item to the collection unless an item with the same name already exists.
    ''' </summary>
    ''' <param name="MyCategory">The item to add</param>
    ''' <returns>Index of the item.</returns>
    ''' <remarks>
    ''' Note: 
    '''     If the item is added, the index of the new last item is returned. If an item with the same name
    '''     already exists, the index of the item with that name is returned.
    ''' </remarks>
    Public Shadows Function Add(ByVal MyCategory As PivotGraphColorGenerator) As Integer
        If CheckingExistingItem(MyCategory.ItemName) = False Then
            ' Insert at Count appends the item. This check runs only through this type, because
            ' Shadows is not an override: calling Add through a List(Of PivotGraphColorGenerator)
            ' reference skips it and allows duplicate names.
            Insert(Count, MyCategory)
            Return Count - 1
        End If
        Return IndexOf(Me(MyCategory.ItemName))
    End Function


    ''' <summary>
    ''' Checking the existence of item in the collection
    ''' </summary>
    ''' <param name="Key"> Key item</param>
    ''' <returns>True if an item with the given name exists.</returns>
    ''' <remarks>Checking the existence of item in the collection</remarks>
    Private Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim currentResult As PivotGraphColorGenerator
        Dim myResult As Boolean

        If Count <= 0 Then
            Return False
        End If

        For Each currentResult In Me
            ' Names are compared after ToUpper with the current culture, so "blue" matches "BLUE".
            ' A Nothing name on either side throws NullReferenceException.
            myResult = (currentResult.ItemName.ToUpper.Equals(Key.ToUpper))

            If myResult = True Then Return (True)

        Next
        Return (False)
    End Function

    ''' <summary>
    ''' Gets the item with the given name
    ''' </summary>
    ''' <param name="MyKey">Name of the item</param>
    ''' <returns>The item, or Nothing if no item has that name.</returns>
    Public Overloads Default ReadOnly Property Item(ByVal MyKey As String) As PivotGraphColorGenerator
        Get
            Dim currentResult As PivotGraphColorGenerator
            Dim myResult As Boolean

            ' This sits beside the inherited integer indexer; only a String argument reaches this
            ' lookup.
            If Count <= 0 Then Return Nothing

            For Each currentResult In Me
                myResult = (currentResult.ItemName.ToUpper.Equals(MyKey.ToUpper))

                ' If duplicates exist, the first match in list order is returned.
                If myResult = True Then Return (currentResult)
            Next
            Return (Nothing)
        End Get

    End Property

#End Region

End Class

End Namespace
