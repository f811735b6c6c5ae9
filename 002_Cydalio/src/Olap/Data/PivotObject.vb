' Defines a value object with a string Value, a Key and an axis index, plus a list of such objects
' keyed on Key without regard to case. Each new PivotObject gets a key from GuidHelper.GetGUID and
' starts at AxisIndexUndefined. The one-argument Add appends only unseen keys and otherwise
' returns the index of the item already listed. The two-argument Add can skip that test, so the
' list may then hold duplicate keys, and the string indexer returns the earliest of them. The
' list's own TableAxisIndex and IsItemPresent are stored values that none of its methods read.
Imports Cydalio.Olap.Cube.PivotAxis
Imports Cydalio.Common.Strings

Namespace Olap.Data


    Public Class PivotObject

        Dim mvarValue As String = ""
        Dim mvarKey As String
        Dim mvarTableAxisIndex As PivotAxisIndex

        Public Sub New()
            MyBase.New()
            ' The key is set once here, and callers can replace it through the Key setter.
            mvarKey = GuidHelper.GetGUID(False, False)
            mvarTableAxisIndex = PivotAxisIndex.AxisIndexUndefined
        End Sub

        Public Sub New(ByVal MyValue As String)
            ' Calling Me.New() first gives the object its key and undefined axis index before the
            ' value is stored.
            Me.New()
            mvarValue = MyValue
        End Sub

        Public Property TableAxisIndex() As PivotAxisIndex
            Get
                Return mvarTableAxisIndex
            End Get
            Set(ByVal value As PivotAxisIndex)
                mvarTableAxisIndex = value
            End Set
        End Property

        Public Property Value() As String
            Get
                Return mvarValue
            End Get
            Set(ByVal value As String)
                mvarValue = value
            End Set
        End Property

        Public Property Key() As String
            Get
                Return mvarKey
            End Get
            Set(ByVal value As String)
                ' Changing the key of an object already in a PivotObjects list leaves its position
                ' alone, but later duplicate tests and lookups see the new key.
                mvarKey = value
            End Set
        End Property

    End Class

    Public Class PivotObjects


        Inherits List(Of PivotObject)

        Dim mvarTableAxisIndex As PivotAxisIndex
        Dim mvarIsItemPresent As Boolean


        Public Overloads Function Add(ByVal MyCategory As PivotObject) As Integer
            Dim MyCheck As Boolean
            MyCheck = Not Me.CheckingExistingItem(MyCategory.Key)
            If MyCheck Then
                Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            Else
                ' For example, with keys "a1" and "b2" listed, adding an object keyed "B2" returns
                ' 1 and the list keeps two items.
                Return Me.IndexOf(Me.Item(MyCategory.Key))
            End If
        End Function

        ''' <summary>
        ''' A MyCheck of True behaves like the one-argument Add, while False appends without any key
        ''' test.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As PivotObject, ByVal MyCheck As Boolean) As Integer
            Dim MyIsAdded As Boolean
            If MyCheck Then
                MyIsAdded = Not Me.CheckingExistingItem(MyCategory.Key)
                If MyIsAdded Then
                    Insert(Me.Count, MyCategory)
                    Return Me.Count - 1
                Else
                    Return Me.IndexOf(Me.Item(MyCategory.Key))
                End If
            Else
                Insert(Me.Count, MyCategory)
            End If
            ' This line is reached only on the unchecked path, where the item was just appended at
            ' the end.
            Return Me.Count - 1
        End Function

        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim MyPivotObject As PivotObject
            If Me.Count <= 0 Then Return False
            For Each MyPivotObject In Me
                ' Upper-casing both keys makes the comparison ignore case, so "ab" and "AB" count
                ' as the same key.
                Dim MyBool As Boolean = MyPivotObject.Key.ToUpper.Equals(Key.ToUpper)
                If MyBool Then Return True
            Next
            Return False
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotObject
            Get
                Dim MyList As PivotObject
                Dim MyCheck As Boolean

                If Me.Count <= 0 Then Return Nothing
                For Each MyList In Me
                    ' The loop stops at the first match, so with duplicate keys any later items
                    ' with that key are never returned.
                    MyCheck = MyList.Key.ToUpper.Equals(Mykey.ToUpper)
                    If MyCheck Then
                        Return MyList
                    End If
                Next
                Return Nothing
            End Get
        End Property

        Public Property TableAxisIndex() As PivotAxisIndex
            Get
                Return mvarTableAxisIndex
            End Get
            Set(ByVal value As PivotAxisIndex)
                mvarTableAxisIndex = value
            End Set
        End Property

        Public Property IsItemPresent() As Boolean
            Get
                Return mvarIsItemPresent
            End Get
            Set(ByVal value As Boolean)
                mvarIsItemPresent = value
            End Set
        End Property


    End Class

End Namespace
