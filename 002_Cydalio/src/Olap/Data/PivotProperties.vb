' Keeps named, typed values as PivotProperty objects in a list that matches names without regard
' to case, and writes each property out as XML fragments. PivotProperties finds items by scanning
' the list and comparing upper-cased names. Its checked Add and SetProperty use that scan to keep
' one entry per name. SetProperty creates a missing entry before assigning the value, so callers
' need not add it first.
Imports System.Text

Namespace Olap.Data

#Region "Pivot Property"
    ''' <summary>
    ''' Pivot Property
    ''' </summary>
    ''' <remarks></remarks>
    Public Class PivotProperty

#Region "Class Variables"
        ''' <summary>
        ''' Name used by PivotProperties for lookup, where it is matched ignoring case.
        ''' </summary>
        Private mvarName As String  '/// local copy
        Private mvarType As Type
        Private mvarValue As Object
        Private mvarIsValid As Boolean
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()

            ' These defaults give an unnamed, Object-typed property with no value that is flagged
            ' valid.
            mvarName = String.Empty
            mvarType = GetType(Object)
            mvarValue = Nothing
            mvarIsValid = True
        End Sub

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <param name="MyName"></param>
        ''' <param name="MyType"></param>
        ''' <param name="MyValue"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal MyName As String, ByVal MyType As System.Type, ByVal MyValue As Object)
            MyBase.New()
            mvarName = MyName
            mvarType = MyType
            mvarValue = MyValue
        End Sub

        ''' <summary>
        ''' Builds the copy with the default constructor and then sets name, type and value, so the
        ''' copy's IsValid is True whatever the source holds.
        ''' </summary>
        Public Function Clone() As PivotProperty
            Dim iTemp As PivotProperty
            iTemp = New PivotProperty
            iTemp.Name = mvarName
            iTemp.Type = mvarType
            iTemp.Value = mvarValue
            Return iTemp
        End Function
#End Region

#Region "Public Properties"
        Public Property Name() As String
            Get
                Name = mvarName
            End Get
            Set(ByVal value As String)
                mvarName = value
            End Set
        End Property

        Public Property Type() As System.Type
            Get
                Return mvarType
            End Get
            Set(ByVal MyValue As System.Type)
                mvarType = MyValue
            End Set
        End Property

        Public Property Value() As Object
            Get
                Value = mvarValue
            End Get
            Set(ByVal value As Object)
                mvarValue = value
            End Set
        End Property

        Public Property IsValid() As Boolean
            Get
                IsValid = mvarIsValid
            End Get
            Set(ByVal value As Boolean)
                mvarIsValid = value
            End Set
        End Property
#End Region

#Region "Public Functions"
        ''' <summary>
        ''' Builds sibling elements with no enclosing root, each with its text wrapped in CDATA. For
        ''' Name "Sales", Type String and Value 5 the result is
        ''' &lt;Name&gt;&lt;![CDATA[Sales]]&gt;&lt;/Name&gt;&lt;Type&gt;&lt;![CDATA[String]]&gt;&lt;/Type&gt;&lt;Value&gt;&lt;![CDATA[5]]&gt;&lt;/Value&gt;.
        ''' Type.Name gives the short type name without its namespace.
        ''' </summary>
        Public Function GetXMLString() As String
            Dim oXMLDoc As StringBuilder

            oXMLDoc = New StringBuilder(String.Empty)

            oXMLDoc.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Me.Name))

            oXMLDoc.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", Type.Name))

            ' The Value element is left out when the value is Nothing or converts to an empty
            ' string.
            If Not Value Is Nothing Then
                If String.IsNullOrEmpty(CStr(Value)) = False Then
                    oXMLDoc.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", CStr(Value)))
                End If
            End If

            GetXMLString = oXMLDoc.ToString
        End Function
#End Region

    End Class
#End Region

#Region "Pivot Properties"
    ''' <summary>
    ''' Pivot Properties Collection
    ''' </summary>
    ''' <remarks>Represents a collection of PivotProperty objects</remarks>
    Public Class PivotProperties
        Inherits System.Collections.Generic.List(Of PivotProperty)

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()

        End Sub

        ''' <summary>
        ''' An item whose name already exists is not added; the index of the listed item with that
        ''' name is returned.
        ''' </summary>
        Overloads Function Add(ByVal MyCategory As PivotProperty) As Integer
            ' Appends the item and returns the new last index. When an item with the same name
            ' (ignoring case) is already present, the list stays unchanged and the index of the
            ' first such item is returned.
            Dim iIndex As Integer
            If Me.CheckingExistingItem(MyCategory.Name) = False Then
                Me.Insert(Me.Count, MyCategory)
                iIndex = Me.Count - 1
            Else
                ' Item(String) returns the first name match and IndexOf finds that same object, so
                ' the index points at the existing entry rather than the rejected argument.
                iIndex = Me.IndexOf(Me.Item(MyCategory.Name))
            End If

            Return iIndex
        End Function

        ''' <summary>
        ''' With MyCheck True this behaves like the one-argument Add. With False it appends without
        ''' checking, so names may repeat and name lookups only reach the first of them.
        ''' </summary>
        Overloads Function Add(ByVal MyCategory As PivotProperty, ByVal MyCheck As Boolean) As Integer
            Dim iIndex As Integer
            If MyCheck = True Then
                If Me.CheckingExistingItem(MyCategory.Name) = False Then
                    Me.Insert(Me.Count, MyCategory)
                    iIndex = Me.Count - 1
                Else
                    iIndex = Me.IndexOf(Me.Item(MyCategory.Name))
                End If
            Else
                Me.Insert(Me.Count, MyCategory)
                iIndex = Me.Count - 1
            End If

            Return iIndex
        End Function

        ''' <summary>
        ''' Returns True when any item's name equals Key after both are upper-cased, so "sales"
        ''' matches "SALES". An empty list returns False.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

            If Me.Count > 0 Then

                '/// Searching for a key
                For Each iLayout As PivotProperty In Me
                    If iLayout.Name.ToUpper.Equals(Key.ToUpper) Then
                        Return True
                    End If
                Next

                Return False
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Returns the first item whose name matches ignoring case, or Nothing. The integer indexer
        ''' inherited from the list stays available.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotProperty
            Get
                If Me.Count > 0 Then
                    For Each iLayout As PivotProperty In Me
                        If iLayout.Name.ToUpper.Equals(Mykey.ToUpper) Then
                            Return iLayout
                        End If
                    Next

                    Return Nothing
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Copies go through the checked one-argument Add, so names repeated by the unchecked Add
        ''' appear only once in the copy.
        ''' </summary>
        Public Function Clone() As PivotProperties
            Dim iTemp As New PivotProperties

            If Me.Count <= 0 Then
                Return iTemp
            End If


            For Each iItem As PivotProperty In Me
                iTemp.Add(iItem.Clone)
            Next

            Return iTemp
        End Function

        ''' <summary>
        ''' An existing property keeps its current type and only its value is replaced. A missing
        ''' one is created with MyType and appended.
        ''' </summary>
        Public Sub SetProperty(ByVal MyName As String, ByVal MyType As System.Type, ByVal MyValue As Object)

            Dim Myproperty As PivotProperty

            '/// get the property
            Myproperty = Me.Item(MyName)

            '/// Check
            If Myproperty Is Nothing Then
                '/// create
                Myproperty = New PivotProperty(MyName, MyType, String.Empty)
                '/// add
                Me.Add(Myproperty)
            End If

            ' Runs in both cases and overwrites the empty-string placeholder given to a newly
            ' created property.
            Myproperty.Value = CObj(MyValue)
        End Sub

        ''' <summary>
        ''' Works like the typed overload, except that a newly created property is typed Object.
        ''' </summary>
        Public Sub SetProperty(ByVal MyName As String, ByVal MyValue As Object)
            Dim Myproperty As PivotProperty

            '/// get the property
            Myproperty = Me.Item(MyName)

            '/// Check
            If Myproperty Is Nothing Then
                '/// create
                Myproperty = New PivotProperty(MyName, GetType(Object), String.Empty)
                '/// add
                Me.Add(Myproperty)
            End If

            Myproperty.Value = CObj(MyValue)
        End Sub
    End Class
#End Region

End Namespace
