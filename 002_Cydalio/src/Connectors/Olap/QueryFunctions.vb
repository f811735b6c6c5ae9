' Keeps OLAP pivot query functions in named groups, and keeps the groups in a collection. Each
' collection is a generic list whose Add overloads and string indexer match names without regard
' to case. A PivotQueryFunctionGroup holds a query client, a name, a display name, a description
' and a group type. It builds its own function list the first time PivotQueryFunctions is read,
' and hands itself to that list as owner. Functions are matched on DisplayName and groups on Name.
' Both Add paths return an index, whether the item was appended or an item with the same name was
' already there.
Imports Cydalio.Common.FileStreams

Namespace Connectors.Olap
#Region "Query functions Classes..........................................................."

    ''' <summary>
    ''' Ordered list of functions for one group, where the public Add methods and the string indexer
    ''' treat display names that differ only in case as the same key.
    ''' </summary>
    Public Class PivotQueryFunctions
        Inherits List(Of PivotQueryFunction)
        Dim mvarQueryFunctionGroup As PivotQueryFunctionGroup
        ''' <summary>
        ''' Stores the owning group; PivotQueryFunctionGroup.PivotQueryFunctions passes itself here
        ''' when it creates the list.
        ''' </summary>
        Public Sub New(ByRef MyGroup As PivotQueryFunctionGroup)
            mvarQueryFunctionGroup = MyGroup
        End Sub

        Public ReadOnly Property ObjectType() As FunctionObjectEnum
            Get
                Return FunctionObjectEnum.PivotFunction
            End Get
        End Property

        ''' <summary>
        ''' With MyCheck True this behaves like the one-argument Add. With False it always appends,
        ''' so two items can share a display name, and the string indexer will then return the
        ''' earlier one.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As PivotQueryFunction, ByVal MyCheck As Boolean) As Integer
            Dim I As Integer
            Dim CheckExisting As Boolean
            Dim IsExisting As Boolean

            If MyCheck Then
                CheckExisting = True
            Else
                CheckExisting = False
            End If

            If CheckExisting = True Then
                ' IsExisting is True when no stored item matches, so its True branch is the append
                ' path.
                IsExisting = Not CheckingExistingItem(MyCategory.DisplayName)
                If IsExisting = True Then
                    ' Inserting at Count appends, so the new item sits at Count - 1; with three
                    ' items stored, the new one gets index 3.
                    Me.Insert(Me.Count, MyCategory)
                    I = Me.Count - 1

                Else
                    ' The index is looked up from the existing item with the same name.
                    I = Me.IndexOf(Me.Item(MyCategory.DisplayName))
                    'let the index = the existing index

                End If
            Else
                Me.Insert(Me.Count, MyCategory)
                I = Me.Count - 1
            End If

            Return I

        End Function

        Public Overloads Function Add(ByVal MyCategory As PivotQueryFunction) As Integer
            Dim I As Integer
            Dim IsExisting As Boolean
            ' Same negation as the checked overload: True here means the display name is not yet
            ' in the list.
            IsExisting = Not CheckingExistingItem(MyCategory.DisplayName)
            If IsExisting = True Then

                Me.Insert(Me.Count, MyCategory)


                I = Me.Count - 1
            Else
                ' Item returns the first match and IndexOf gives its position. With "Sum" and
                ' "Avg" stored, adding "AVG" leaves two items and returns 1.
                I = Me.IndexOf(Me.Item(MyCategory.DisplayName))
                'let the index = the existing index
            End If
            Return I

        End Function
        ''' <summary>
        ''' Compares upper-cased forms, so "sum" matches "Sum". Key and every stored DisplayName
        ''' must be non-Nothing, or ToUpper throws. Both Add overloads call this, so an override
        ''' changes their duplicate rule too.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

            If Not (Me.Count > 0) Then

                Return False
            End If
            Dim I As PivotQueryFunction
            For Each I In Me
                If I.DisplayName.ToUpper.Equals(Key.ToUpper) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' String key lookup beside the inherited integer indexer. It returns the first item whose
        ''' DisplayName matches without regard to case, or Nothing for an empty list or no match.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotQueryFunction
            Get
                If Not (Me.Count > 0) Then
                    Return Nothing
                End If
                Dim I As PivotQueryFunction
                For Each I In Me
                    If I.DisplayName.ToUpper.Equals(Mykey.ToUpper) Then
                        Return I
                    End If
                Next
                Return Nothing
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Named function group tied to a query client. Its function list is created on demand and
    ''' keeps a reference back to this group.
    ''' </summary>
    Public Class PivotQueryFunctionGroup
        Inherits PivotFunctionBaseObject
        Dim mvarPivotQueryFunctionClient As IPivotQueryFunctionClient
        Dim mvarPivotQueryFunctions As PivotQueryFunctions
        Dim mvarType As FunctionGroupTypeEnum

        Public Sub New(ByRef MyQueryClient As IPivotQueryFunctionClient, ByVal MyName As String, ByVal MyDisplayName As String, ByVal MyDescription As String, ByVal MyType As FunctionGroupTypeEnum)
            mvarPivotQueryFunctionClient = MyQueryClient
            Name = MyName
            DisplayName = MyDisplayName
            Description = MyDescription
            mvarType = MyType
        End Sub

        Public Overrides ReadOnly Property Type() As FunctionObjectEnum
            Get
                Return FunctionObjectEnum.PivotFunctionGroup
            End Get
        End Property
        Public ReadOnly Property PivotQueryFunctions() As PivotQueryFunctions
            Get
                ' Lazy creation means a group that is never asked for functions holds no list, and
                ' the first read returns an empty one.
                If mvarPivotQueryFunctions Is Nothing Then
                    mvarPivotQueryFunctions = New PivotQueryFunctions(Me)
                End If
                Return mvarPivotQueryFunctions
            End Get
        End Property

        ReadOnly Property QueryClient() As IPivotQueryFunctionClient
            Get
                Return mvarPivotQueryFunctionClient

            End Get
        End Property

        Public ReadOnly Property GroupType() As FunctionGroupTypeEnum
            Get
                Return mvarType
            End Get
        End Property
        ''' <summary>
        ''' Reads the list through PivotQueryFunctions, which creates it when needed.
        ''' Example result: "Name : Sales", a new line,
        ''' then "Functions : 3".
        ''' </summary>
        Public Overrides ReadOnly Property ShortTooltip() As String
            Get
                Dim mvarTip As String

                mvarTip = ""
                mvarTip = "Name : " & Me.DisplayName & vbNewLine

                mvarTip = mvarTip & "Functions : " & Me.PivotQueryFunctions.Count.ToString


                Return mvarTip
            End Get
        End Property

        ''' <summary>
        ''' Always empty; only ShortTooltip carries text for a group.
        ''' </summary>
        Public Overrides ReadOnly Property LongTooltip() As String
            Get
                Return ""
            End Get
        End Property



    End Class
    ''' <summary>
    ''' Ordered list of groups, deduplicated on Name rather than DisplayName. Unlike the function
    ''' list, it compares names case-insensitively.
    ''' </summary>
    Public Class PivotQueryFunctionGroups
        Inherits List(Of PivotQueryFunctionGroup)
        Private mvarQueryClient As IPivotQueryFunctionClient

        Public Sub New(ByRef MyQueryClient As IPivotQueryFunctionClient)
            mvarQueryClient = MyQueryClient
        End Sub
        Public ReadOnly Property ObjectType() As FunctionObjectEnum
            Get
                Return FunctionObjectEnum.BaseCollection
            End Get
        End Property
        ''' <summary>
        ''' MyCheck False appends even when a group with the same name exists, and later string
        ''' lookups then find only the first one.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As PivotQueryFunctionGroup, ByVal MyCheck As Boolean) As Integer
            Dim I As Integer
            Dim CheckExisting As Boolean
            Dim IsExisting As Boolean

            If MyCheck Then
                CheckExisting = True
            Else
                CheckExisting = False
            End If
            If CheckExisting = True Then
                IsExisting = Not CheckingExistingItem(MyCategory.Name)
                If IsExisting = True Then
                    Me.Insert(Me.Count, MyCategory)
                    I = Me.Count - 1
                Else

                    ' Looks up the stored group with this name and returns its position; the
                    ' passed group is not added.
                    I = Me.IndexOf(Me.Item(MyCategory.Name))

                    'let the index = the existing index

                End If
            Else
                Me.Insert(Me.Count, MyCategory)
                I = Me.Count - 1
            End If
            Return I

        End Function

        ''' <summary>
        ''' Returns the new index on append, or the existing index for a name already present. With
        ''' groups "Time" and "Geo", adding "geo" returns 1.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As PivotQueryFunctionGroup) As Integer
            Dim I As Integer
            Dim IsExisting As Boolean

            IsExisting = Not CheckingExistingItem(MyCategory.Name)
            If IsExisting = True Then
                Me.Insert(Me.Count, MyCategory)
                I = Me.Count - 1
            Else
                I = Me.IndexOf(Me.Item(MyCategory.Name))
                'let the index = the existing index
            End If


            Return I
        End Function

        ''' <summary>
        ''' Upper-cases both sides; Key and each stored Name must not be Nothing.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            If Me.Count <= 0 Then
                Return False
            End If
            Dim I As PivotQueryFunctionGroup
            For Each I In Me
                If I.Name.ToUpper.Equals(Key.ToUpper) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns the first group whose Name matches without regard to case, or Nothing when there
        ''' is none.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotQueryFunctionGroup
            Get
                If Me.Count <= 0 Then
                    Return Nothing
                End If
                Dim I As PivotQueryFunctionGroup
                For Each I In Me
                    If I.Name.ToUpper.Equals(Mykey.ToUpper) Then
                        Return I
                    End If
                Next
                Return Nothing
            End Get
        End Property

    End Class

#End Region

End Namespace
