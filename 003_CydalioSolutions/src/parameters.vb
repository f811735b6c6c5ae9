''' <summary>
''' Stocke une valeur de paramètre de type Clé/Valeur pour la substitution d'un parmaètre dans une page
''' </summary>
Public Class PivotParameterSubstitutionItem
    Implements IPivotParameterSubstitutionItem
    ''' <summary>
    ''' The parameterless constructor starts both names as empty strings, so a new item reads as not
    ''' valid until both names are set.
    ''' </summary>
    Sub New()
        mvarDisplayName = ""
        mvarKeyName = ""
    End Sub
    Sub New(ByVal MyDisplayName As String, ByVal MyKeyName As String)
        mvarDisplayName = MyDisplayName
        mvarKeyName = MyKeyName
    End Sub
    ''' <summary>
    ''' Builds a new item with the same display and key names, so the list's Clone can copy an item
    ''' without sharing it.
    ''' </summary>
    Public Function Clone() As IPivotParameterSubstitutionItem Implements IPivotParameterSubstitutionItem.Clone
        Dim objClone As New PivotParameterSubstitutionItem
        With objClone
            .DisplayName = mvarDisplayName
            .KeyName = mvarKeyName
        End With
        Return objClone
    End Function
    Private mvarDisplayName As String
    Property DisplayName() As String Implements IPivotParameterSubstitutionItem.DisplayName
        Get
            ' A Nothing stored through the setter is replaced here by String.Empty, so this getter
            ' never returns Nothing.
            If String.IsNullOrEmpty(mvarDisplayName) Then
                mvarDisplayName = String.Empty
            End If
            Return mvarDisplayName
        End Get
        Set(ByVal Value As String)
            mvarDisplayName = Value
        End Set
    End Property
    Private mvarKeyName As String
    Property KeyName() As String Implements IPivotParameterSubstitutionItem.KeyName
        Get
            ' The key getter applies the same normalisation, which lets the list compare keys with
            ' ToUpper without a null check on the item side.
            If String.IsNullOrEmpty(mvarKeyName) Then
                mvarKeyName = String.Empty
            End If
            Return mvarKeyName
        End Get
        Set(ByVal Value As String)
            mvarKeyName = Value
        End Set
    End Property
    Public ReadOnly Property IsValid() As Boolean Implements IPivotParameterSubstitutionItem.IsValid
        Get
            Dim bEmptyValueDisplayed As Boolean
            Dim bEmptyKeyValue As Boolean

            ' An item is valid only when both names are non-empty; the display name is checked
            ' first and the key is not read if it fails.
            bEmptyValueDisplayed = String.IsNullOrEmpty(MyClass.DisplayName)
            If bEmptyValueDisplayed = True Then
                Return False
            End If
            bEmptyKeyValue = String.IsNullOrEmpty(MyClass.KeyName)
            If bEmptyKeyValue = True Then
                Return False
            End If

            Return True
        End Get
    End Property
End Class

Public Class PivotParameterSubstitutionList
    Inherits System.Collections.Generic.List(Of IPivotParameterSubstitutionItem)
    Sub New()
    End Sub
    ''' <summary>
    ''' Add Category in list
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As PivotParameterSubstitutionItem) As Integer
        Dim bExist As Boolean
        ' bExist is True when the key is not yet in the list, so this branch appends.
        bExist = Not Me.CheckingExistingItem(MyCategory.KeyName)
        If bExist Then
            ' Inserting at Count appends to the end, so Count - 1 is the new item's index; with
            ' three items, the item goes in at index 3 and 3 is returned.
            MyBase.Insert(Me.Count, MyCategory)
            Dim vReturn As Integer = Me.Count - 1
            Return vReturn
        End If
        ' If the key is already present, nothing is added and the index of the first matching item
        ' is returned; adding "YEAR" when "Year" is at index 0 returns 0.
        Dim vIndex As Integer = MyBase.IndexOf(Me.Item(MyCategory.KeyName))
        Return vIndex
    End Function
    Public Overloads Function Add(ByVal MyCategory As PivotParameterSubstitutionItem, ByVal MyCheck As Boolean) As Integer
        Dim bCheck As Boolean
        Dim bExist As Boolean
        bCheck = MyCheck
        If bCheck Then
            bExist = Not Me.CheckingExistingItem(MyCategory.KeyName)
            If bExist Then
                MyBase.Insert(Me.Count, MyCategory)
                Dim vReturn As Integer = Me.Count - 1
                Return vReturn
            End If
            Dim vIndex As Integer = MyBase.IndexOf(Me.Item(MyCategory.KeyName))
            Return vIndex
        End If
        ' When MyCheck is False, the item is appended with no key check, so duplicate keys can be
        ' stored; Item and CheckingExistingItem then see only the first of them.
        MyBase.Insert(Me.Count, MyCategory)
        Return Me.Count - 1
    End Function
    ''' <summary>
    ''' Checking if Category is already exists in the List
    ''' </summary>
    ''' <param name="Key">Key Identification of Category</param>
    ''' <returns>True si la catégorie est trouvé</returns>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim bEmpty As Boolean
        bEmpty = (Me.Count <= 0)
        If bEmpty Then
            Return False
        End If

        For Each objCate As PivotParameterSubstitutionItem In Me
            Dim bExist As Boolean
            ' Both sides are upper-cased, so the match ignores case; a Nothing Key throws here
            ' once the list has items, while an empty list returns False first.
            bExist = objCate.KeyName.ToUpper.Equals(Key.ToUpper)
            If bExist Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Get Category in list
    ''' </summary>
    ''' <value>KeyName In List</value>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotParameterSubstitutionItem
        Get
            Dim bEmpty As Boolean
            bEmpty = (Me.Count <= 0)
            If bEmpty = True Then
            Else
                ' Each element is cast to PivotParameterSubstitutionItem, so an element of another
                ' class implementing the interface makes the loop throw.
                For Each objCate As PivotParameterSubstitutionItem In Me
                    Dim bExist As Boolean
                    bExist = objCate.KeyName.ToUpper.Equals(Mykey.ToUpper)
                    If bExist = True Then
                        Return objCate
                    End If
                Next
            End If
            ' Nothing is returned for an empty list or an unknown key, so callers must test for
            ' it.
            Return Nothing
        End Get
    End Property

    Public Function Clone() As PivotParameterSubstitutionList
        Dim objClone As PivotParameterSubstitutionList
        Dim bEmpty As Boolean
        objClone = New PivotParameterSubstitutionList
        bEmpty = (Me.Count <= 0)
        If bEmpty = True Then
            Return objClone
        End If
        ' Each item is copied through its own Clone, so changing an item in the copy leaves the
        ' original list's items as they were.
        For Each objCate As PivotParameterSubstitutionItem In Me
            objClone.Add(objCate.Clone)
        Next
        Return objClone
    End Function
End Class
