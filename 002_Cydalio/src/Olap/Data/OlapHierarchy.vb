' Keeps a list of StaticHierarchy entries that can be found by their UN key, ignoring case, and a
' StaticLevel record that turns itself into a pipe-delimited text line and back. Both Add
' overloads append at the end and return the new index. When the key check is on and a matching
' entry already exists, they add nothing and return that entry's index instead. Lookup, the key
' check and Add with checking all scan the list from the start and stop at the first match.
Imports System.Text
Imports System.Xml

Namespace Olap.Data


    Public Class StaticHierarchies
        Inherits List(Of StaticHierarchy)

        ''' <summary>
        ''' Inserting at Count appends. For example, if the list holds an entry with UN "Time",
        ''' adding one with UN "TIME" leaves Count unchanged and returns 0.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As StaticHierarchy) As Integer
            'EXTERNAL OVERLOADED METHOD
            Dim MyHierarchyNotExists As Boolean = Not CheckingExistingItem(MyCategory.UN)
            If MyHierarchyNotExists Then
                Me.Insert(Me.Count, MyCategory)
                Return (Me.Count - 1)
            End If
            ' When the key already exists, the index is that of the entry that matched the key.
            Return Me.IndexOf(Me.Item(MyCategory.UN))
        End Function
        ''' <summary>
        ''' Passing False skips the lookup, so entries with the same key can sit side by side. Keyed
        ''' lookup and checked Add then only ever reach the first of them.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As StaticHierarchy, ByVal MyCheck As Boolean) As Integer
            If (Not MyCheck) Then
                '' BYPASSING CHECKDUPLICATIONS
                Me.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            End If
            '' CHECK DUPLICATION 
            Dim MyCategoryNotExists As Boolean = Not CheckingExistingItem(MyCategory.UN)
            If MyCategoryNotExists Then
                Me.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            End If
            Return Me.IndexOf(Me.Item(MyCategory.UN))
        End Function
        ''' <summary>
        ''' The match is linear and compares upper-cased copies of both strings. A Nothing key, or
        ''' an entry whose UN is Nothing, throws a NullReferenceException instead of returning
        ''' False.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim _Found As Boolean
            If Me.Count <= 0 Then
                Return False
            End If
            For Each Item As StaticHierarchy In Me
                _Found = Item.UN.ToUpper.Equals(Key.ToUpper)
                If _Found Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' This string-keyed default property sits beside the inherited integer indexer. It returns
        ''' Nothing both for an empty list and for a key that is not found.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As StaticHierarchy
            Get
                Dim _Found As Boolean
                If Me.Count <= 0 Then
                    Return Nothing
                End If
                For Each MyItem As StaticHierarchy In Me
                    _Found = MyItem.UN.ToUpper.Equals(Mykey.ToUpper)
                    If _Found Then
                        Return MyItem
                    End If
                Next
                Return Nothing
            End Get
        End Property
        Public Function Clone() As StaticHierarchies
            Dim MyNewList As New StaticHierarchies
            For Each MyItem As StaticHierarchy In Me
                ' Copies go through Add without the key check, so the copy keeps every entry in
                ' the same order, entries sharing a key included.
                MyNewList.Add(MyItem.Clone, False)
            Next
            Return MyNewList
        End Function
    End Class
    Public Class StaticLevel
        Implements IStaticMember
        Public TP As String
        Public CP As String
        Public UN As String
        Public LD As Integer

        Public Sub New()
            TP = "TL"
            CP = String.Empty
            UN = String.Empty
            LD = 0
        End Sub
        Public Function Clone() As StaticLevel
            Dim MyNewItem As New StaticLevel
            MyNewItem.TP = Me.TP
            MyNewItem.CP = Me.CP
            MyNewItem.UN = Me.UN
            MyNewItem.LD = Me.LD
            Return MyNewItem
        End Function
        ''' <summary>
        ''' The defaults produce "TP:TL|CP:|UN:|LD:0|". The trailing pipe leaves an empty last
        ''' segment, which ParseString skips.
        ''' </summary>
        Public Function BuildString() As String Implements IStaticMember.BuildString
            Dim _STR As New StringBuilder(String.Empty)
            _STR.Append("TP:" & Me.TP & "|")
            _STR.Append("CP:" & Me.CP & "|")
            _STR.Append("UN:" & Me.UN & "|")
            _STR.Append("LD:" & Me.LD.ToString & "|")
            Return _STR.ToString
        End Function
        ''' <summary>
        ''' Segments may come in any order. A tag that is missing leaves its field as it was, and a
        ''' tag repeated later overwrites the earlier value. Mid with length Len(_Str) keeps the
        ''' rest of the segment, so "UN:[A]|LD:2|" sets UN to "[A]" and LD to 2.
        ''' </summary>
        Public Sub ParseString(ByVal MyString As String) Implements IStaticMember.ParseString
            Dim _ArrSt() As String
            If String.IsNullOrEmpty(MyString) Then
                Exit Sub
            End If
            _ArrSt = MyString.Split("|"c)
            If _ArrSt Is Nothing Then
                Exit Sub
            End If
            If _ArrSt.Length <= 0 Then
                Exit Sub
            End If
            For Each _Str As String In _ArrSt
                If Not String.IsNullOrEmpty(_Str) Then
                    Select Case True
                        Case _Str.StartsWith("TP:")
                            Me.TP = Mid(_Str, Len("TP:") + 1, Len(_Str))
                        Case _Str.StartsWith("CP:")
                            Me.CP = Mid(_Str, Len("CP:") + 1, Len(_Str))
                        Case _Str.StartsWith("UN:")
                            Me.UN = Mid(_Str, Len("UN:") + 1, Len(_Str))
                        Case _Str.StartsWith("LD:")
                            ' XmlConvert parses without regard to culture and throws on text that
                            ' is not a whole number. Fields parsed before this segment keep their
                            ' new values.
                            Me.LD = XmlConvert.ToInt32(Mid(_Str, Len("LD:") + 1, Len(_Str)))
                    End Select
                End If
            Next
        End Sub
    End Class
End Namespace
