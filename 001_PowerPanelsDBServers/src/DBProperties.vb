Imports Microsoft.VisualBasic

''' <summary>
''' List of properties associated with DB object.
''' </summary>
Public Class DBProperties
    Inherits System.Collections.Generic.List(Of DBProperty)

#Region " Public Methods "

    ''' <summary>
    ''' Add specific property in list.
    ''' </summary>
    ''' <param name="MyCategory"></param>
    ''' <returns></returns>
    Public Overloads Function Add(ByVal MyCategory As DBProperty) As Integer
        ' Names are compared case-insensitively, so "password" and "Password" count as one
        ' property and the second is not stored.
        If Not CheckingExistingItem(MyCategory.Name) Then
            Me.Insert(Me.Count, MyCategory)
            Return (Me.Count - 1)
        Else
            Return Me.IndexOf(MyCategory)
        End If

    End Function

    ''' <summary>
    ''' Add specific property in list.
    ''' </summary>
    ''' <param name="MyCategory"></param>
    ''' <returns></returns>
    Public Overloads Function Add(ByVal MyCategory As DBProperty, _
            ByVal MyCheck As Boolean) As Integer
        ' With MyCheck False the item is appended without the name check, so duplicate names are
        ' possible and name lookups find only the first.
        If MyCheck Then
            If Not CheckingExistingItem(MyCategory.Name) Then
                Me.Insert(Me.Count, MyCategory)
                Return (Me.Count - 1)
            Else
                Return Me.IndexOf(MyCategory)
            End If
        Else
            Me.Insert(Me.Count, MyCategory)
            Return (Me.Count - 1)
        End If

    End Function

    ''' <summary>
    ''' Check if property with specific name already exist in list.
    ''' </summary>
    ''' <param name="Key">String that represent the name of property.</param>
    ''' <returns>True if exist otherwise false.</returns>
    ''' <remarks></remarks>
    Public Overridable Overloads Function CheckingExistingItem(ByVal Key As String) _
            As Boolean
        ' Key must not be Nothing once the list holds items, because it is upper-cased for the
        ' comparison.
        If Me.Count <= 0 Then
            Return False
        End If
        Dim ObjData As DBProperty
        For Each ObjData In Me
            If ObjData.Name.ToUpper().Equals(Key.ToUpper()) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Get property with specific name.
    ''' </summary>
    ''' <param name="Mykey">String with the name of property.</param>
    ''' <returns>Reference to property with that specific name or nothing in other case.</returns>
    ''' <remarks></remarks>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As DBProperty

        Get
            If Me.Count <= 0 Then
                Return Nothing
            End If

            Dim MyData As DBProperty
            ' Returns the first match in list order, or Nothing when no name matches.
            For Each MyData In Me
                If MyData.Name.ToUpper().Equals(Mykey.ToUpper()) Then
                    Return MyData
                End If
            Next
            Return Nothing
        End Get

    End Property

    ''' <summary>
    ''' Make a copy of actual object.
    ''' </summary>
    Public Function Clone() As DBProperties

        Dim MyObj As DBProperty
        Dim MyResult As DBProperties

        MyResult = New DBProperties()

        If Me.Count <= 0 Then
            Return MyResult
        End If

        For Each MyObj In Me
            ' The one-argument Add skips names already present, so the copy keeps only the first
            ' of any duplicate names.
            MyResult.Add(MyObj.Clone())
        Next

        Return MyResult

    End Function

    ''' <summary>
    ''' Update the value of specific property.
    ''' </summary>
    ''' <param name="MyName">String representing the name of the property to update.</param>
    ''' <param name="MyType">Data type of the property to update.</param>
    ''' <param name="MyValue"></param>
    ''' <remarks></remarks>
    Public Overloads Sub SetProperty(ByVal MyName As String, ByVal MyType As System.Type, _
            ByVal MyValue As Object)
        Dim MyProp As DBProperty
        ' An existing property keeps its own type. MyType is used only when a new property is
        ' created.
        MyProp = CType(Me(MyName), DBProperty)
        If MyProp Is Nothing Then
            ' The empty string is overwritten by MyValue at once, and the new property goes to the
            ' end of the list.
            MyProp = New DBProperty(MyName, MyType, String.Empty)
            Me.Add(MyProp)
        End If
        MyProp.Value = MyValue

    End Sub

    ''' <summary>
    ''' Update the value of specific property.
    ''' </summary>
    ''' <param name="MyName">String representing the name of the property to update.</param>
    ''' <param name="MyValue"></param>
    ''' <remarks></remarks>
    Public Overloads Sub SetProperty(ByVal MyName As String, ByVal MyValue As Object)
        Dim MyProp As DBProperty
        MyProp = CType(Me(MyName), DBProperty)
        If MyProp Is Nothing Then
            ' Properties created through this overload are typed as Object.
            MyProp = New DBProperty(MyName, GetType(Object), String.Empty)
            Me.Add(MyProp)
        End If
        MyProp.Value = MyValue

    End Sub

#End Region

End Class
