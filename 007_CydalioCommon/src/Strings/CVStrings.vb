' Two list types that keep their entries unique by a case-insensitive match: CVStrings compares
' the strings themselves, and CVStringKeyValues compares each item's Key. Each Add checks for a
' match first, appends only when none exists, and otherwise returns the index of the stored match.
' The default Item property does the same scan to return the stored entry. CVStrings also joins
' its entries into a pipe-separated caption, and compares two lists either by caption, where order
' matters, or as same-sized collections, where order is ignored. Every lookup is a linear scan.
Namespace Strings
Public Class CVStrings
    Inherits List(Of String)

    Public Sub New()
        MyBase.New
    End Sub
    ''' <summary>
    ''' Shadows, so the duplicate check runs only when called through a CVStrings reference. Returns
    ''' the new index, or for a duplicate the index of the stored entry, whatever its case.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As String) As Integer
        Dim myReturn As Integer
        Dim MyFound As Boolean
        ' CheckingExistingItem returns True for a duplicate, so MyFound ends up True only when the
        ' value is new.
        If Me.CheckingExistingItem(MyCategory) Then
            MyFound = False
        Else
            MyFound = True
        End If
        If MyFound Then
            ' Inserting at Count appends, so the new index is Count - 1; with two entries the new
            ' one lands at index 2.
            MyBase.Insert(Me.Count, MyCategory)
            myReturn = Me.Count - 1
        Else
            ' Me(MyCategory) yields the stored spelling, which IndexOf then finds exactly; with
            ' ["Red"], Add("RED") leaves the list unchanged and returns 0.
            myReturn = Me.IndexOf(Me(MyCategory))
        End If
        Return myReturn
    End Function

    ''' <summary>
    ''' Compares upper-cased copies of each entry and the key, stopping at the first match.
    ''' </summary>
    Public Overridable Overloads Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim Myreturn As Boolean
        Dim MySource As String
        If Me.Count <= 0 Then Return False 'Not Found!
        For Each MySource In Me
            If MySource.ToUpper.Equals(Key.ToUpper) Then
                Myreturn = True
                Exit For
            End If
        Next
        Return Myreturn
    End Function

    ''' <summary>
    ''' Returns the first entry equal to the key ignoring case, in its stored casing, or Nothing
    ''' when the list is empty or has no match.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As String
        Get
            Dim Myreturn As String
            Dim MySource As String
            Dim MyFound As Boolean
            If Me.Count <= 0 Then Return vbNullString 'Not Found!
            For Each MySource In Me
                If MySource.ToUpper.Equals(Mykey.ToUpper) Then
                    Myreturn = MySource
                    MyFound = True
                    Exit For
                End If
            Next
            If Not MyFound Then Return Nothing
            Return Myreturn
        End Get
    End Property
    ''' <summary>
    ''' Entries are joined with "|", e.g. ["A","B"] gives "A|B"; a single entry is returned as is.
    ''' </summary>
    Public Function GetCaption() As String
        Dim mySb As String = vbNullString
        Dim MyItem As String
        If Me.Count <= 0 Then Return String.Empty
        If Me.Count = 1 Then Return Me.Item(0)
        For Each MyItem In Me
            If mySb <> "" Then mySb &= "|"
            mySb &= CStr(MyItem)
        Next
        Return mySb
    End Function

    ''' <summary>
    ''' Compares captions ignoring case, so order matters: ["A","B"] and ["b","a"] differ. An empty
    ''' list never counts as the same, even against another empty list.
    ''' </summary>
    Public ReadOnly Property IsSame(ByVal MyStrings As CVStrings) As Boolean
        Get
            Dim My1 As String
            Dim My2 As String
            Dim Myreturn As Boolean
            'First : NULL
            If MyStrings Is Nothing Then
                Return False ' Not Same
            End If
            My1 = CStr(Me.GetCaption())
            My2 = CStr(MyStrings.GetCaption())
            If String.IsNullOrEmpty(My1) Then Return False
            If String.IsNullOrEmpty(My2) Then Return False
            Myreturn = My1.ToUpper.Equals(My2.ToUpper)
            Return Myreturn
        End Get
    End Property

    ''' <summary>
    ''' Needs equal, non-zero counts and every entry of this list present in the other; order is
    ''' ignored, but Contains matches case-sensitively.
    ''' </summary>
    Public ReadOnly Property IsSameFamily(ByVal MyStrings As CVStrings) As Boolean
        Get
            Dim MyItem As String
            'First : NULL
            If MyStrings Is Nothing Then
                Return False ' Not Same
            End If
            If MyStrings.Count <= 0 Then Return False 'Different
            If Me.Count <= 0 Then Return False 'Different
            If Me.Count <> MyStrings.Count Then Return False 'Different
            For Each MyItem In Me
                If Not MyStrings.Contains(MyItem) Then
                    Return False
                End If
            Next
            Return True
        End Get
    End Property

End Class
End Namespace

Namespace Strings
Public Class CVStringKeyValues
    Inherits List(Of CVStringKeyValue)


    Public Sub New()
        MyBase.new
    End Sub

    ''' <summary>
    ''' Same flow as CVStrings.Add, but only the Key is compared, so an item whose Key matches a
    ''' stored one ignoring case is not stored and the stored item's index is returned.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As CVStringKeyValue) As Integer

        Dim myReturn As Integer
        Dim MyFound As Boolean
        If Me.CheckingExistingItem(MyCategory) Then
            MyFound = False
        Else
            MyFound = True
        End If
        If MyFound Then
            MyBase.Insert(Me.Count, MyCategory)
            myReturn = Me.Count - 1
        Else
            myReturn = Me.IndexOf(Me(MyCategory))
        End If

        Return myReturn

    End Function

    Public Overridable Overloads Function CheckingExistingItem(ByVal MySource As CVStringKeyValue) As Boolean

        Dim Myreturn As Boolean
        Dim MyItem As CVStringKeyValue
        If Me.Count <= 0 Then Return False 'Not Found!
        For Each MyItem In Me
            If MyItem.Key.ToUpper.Equals(MySource.Key.ToUpper) Then
                Myreturn = True
                Exit For
            End If
        Next
        Return Myreturn


    End Function

    ''' <summary>
    ''' Returns the first stored item whose Key equals the given item's Key ignoring case, or
    ''' Nothing when none matches.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal MySource As CVStringKeyValue) As CVStringKeyValue
        Get
            Dim Myreturn As CVStringKeyValue
            Dim MyItem As CVStringKeyValue
            Dim Found As Boolean
            If Me.Count <= 0 Then Return Nothing 'Not Found!
            For Each MyItem In Me
                If MyItem.Key.ToUpper.Equals(MySource.Key.ToUpper) Then
                    Myreturn = MyItem
                    Found = True
                    Exit For
                End If
            Next
            If Not Found Then Return Nothing
            Return Myreturn


        End Get
    End Property

End Class

End Namespace
