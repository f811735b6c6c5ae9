' Holds the objects of a segmentation analysis. SADescendantLevel ties an OLAP Level to an owning
' SegmentationLevel, and SAFilterMember wraps a Level for filtering. SACell stores one result
' cell: a raw and a formatted value, a raw and a formatted percentage, and three classification
' types. SAMembers is a list of SAMember that keeps unique names distinct when Add is used.
' Assigning a Level to SADescendantLevel copies that level's caption and names onto the object,
' and Clone relies on this so the copy gets the same identity.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Namespace BIAnalysis.Segmentation
    Public Class SADescendantLevel
        Inherits BaseObject
        Implements ISADescendantLevel

        ''' <summary>
        ''' The segmentation level this descendant belongs to; it is set once in the constructor and
        ''' exposed read-only.
        ''' </summary>
        Private mvarSALevel As SegmentationLevel
        ''' <summary>
        ''' The OLAP level that supplies this object's Caption, Name and UniqueName through the
        ''' Level setter.
        ''' </summary>
        Private mvarLevel As Level

        ''' <summary>
        ''' Starts with no Level, so HierarchyUniqueName returns an empty string until Level is
        ''' assigned.
        ''' </summary>
        Public Sub New(ByRef MySALevel As SegmentationLevel)
            Initialize()

            mvarSALevel = MySALevel
            mvarLevel = Nothing
        End Sub

        ''' <summary>
        ''' Builds a copy under the given SegmentationLevel instead of this object's own. Level is
        ''' assigned through the property, so the copy's Caption, Name and UniqueName are refreshed
        ''' from the shared Level object.
        ''' </summary>
        Public Function Clone(ByRef MySALevel As SegmentationLevel) As SADescendantLevel
            Dim Result As SADescendantLevel

            ' Create
            Result = New SADescendantLevel(MySALevel)

            ' Populate
            With Result
                ' The copy refers to the same Level instance as the original.
                .Level = Me.Level
            End With

            Return Result
        End Function

        Public Overrides ReadOnly Property ObjectType As ObjectTypeEnum
            Get
            End Get
        End Property

        Public Property Level() As Level Implements ISADescendantLevel.Level
            Get
                Return Me.mvarLevel
            End Get
            Set(ByVal value As Level)
                mvarLevel = value

                ' Assigning Nothing clears the level but leaves the previously copied Caption,
                ' Name and UniqueName in place.
                If Not (mvarLevel Is Nothing) Then
                    Me.Caption = mvarLevel.Caption
                    Me.Name = mvarLevel.Name
                    Me.UniqueName = mvarLevel.UniqueName
                End If
            End Set
        End Property

        Public ReadOnly Property SALevel() As SegmentationLevel Implements ISADescendantLevel.SALevel
            Get
                Return mvarSALevel
            End Get
        End Property

        ''' <summary>
        ''' Returns an empty string when either the level or its hierarchy is missing, so callers
        ''' can compare the result without checking for Nothing.
        ''' </summary>
        Public ReadOnly Property HierarchyUniqueName() As String
            Get
                If (mvarLevel Is Nothing) Then
                    Return String.Empty
                Else
                    If (mvarLevel.Hierarchy Is Nothing) Then
                        Return String.Empty
                    Else
                        Return mvarLevel.Hierarchy.UniqueName
                    End If
                End If
            End Get
        End Property
    End Class

    Public Class SAFilterMember
        Inherits BaseObject
        Implements ISAFilterMember

        Private mvarLevel As Level

        ''' <summary>
        ''' The level may be Nothing here, but Hierarchy below reads it without a check.
        ''' </summary>
        Public Sub New(ByVal MyLevel As Level)
            Initialize()

            mvarLevel = MyLevel
        End Sub

        Public Overrides ReadOnly Property ObjectType As ObjectTypeEnum
            Get
            End Get
        End Property

        ''' <summary>
        ''' Requires Level to be set. Unlike SADescendantLevel.HierarchyUniqueName, nothing here
        ''' guards against Nothing.
        ''' </summary>
        Public ReadOnly Property Hierarchy As Hierarchy
            Get
                Return mvarLevel.Hierarchy
            End Get
        End Property

        Public Property Level() As Level Implements ISAFilterMember.Level
            Get
                Return mvarLevel
            End Get
            Set(ByVal MyValue As Level)
                mvarLevel = MyValue
            End Set
        End Property
    End Class

    Public Class SACell
        Inherits BaseObject
        Implements ISACell

        Private mvarValue As Double
        Private mvarPercentage As Double
        Private mvarFormattedValue As String
        Private mvarFormattedPercentage As String
        Private mvarLevel As Level
        Private mvarDefaultType As Analysis.SegementationCellEnum
        Private mvarExpectedType As Analysis.SegementationCellEnum
        Private mvarFoundType As Analysis.SegementationCellEnum

        ''' <summary>
        ''' All three classification types start as None, and the numeric fields keep their Double
        ''' default of 0.
        ''' </summary>
        Public Sub New()
            Initialize()

            mvarDefaultType = Analysis.SegementationCellEnum.None
            mvarExpectedType = Analysis.SegementationCellEnum.None
            mvarFoundType = Analysis.SegementationCellEnum.None
        End Sub

        Public Overrides ReadOnly Property ObjectType As ObjectTypeEnum
            Get
            End Get
        End Property

        ''' <summary>
        ''' Stored independently of Percentage. Nothing in this class derives one from the other, so
        ''' callers must keep them consistent.
        ''' </summary>
        Public Property FormattedPercentage() As String Implements ISACell.FormattedPercentage
            Get
                Return mvarFormattedPercentage
            End Get
            Set(ByVal MyValue As String)
                mvarFormattedPercentage = MyValue
            End Set
        End Property

        ''' <summary>
        ''' Stored independently of Value, in the same way as FormattedPercentage.
        ''' </summary>
        Public Property FormattedValue() As String Implements ISACell.FormattedValue
            Get
                Return mvarFormattedValue
            End Get
            Set(ByVal MyValue As String)
                mvarFormattedValue = MyValue
            End Set
        End Property

        Public Property Level() As Level Implements ISACell.Level
            Get
                Return mvarLevel
            End Get
            Set(ByVal MyValue As Level)
                mvarLevel = MyValue
            End Set
        End Property

        Public Property Percentage() As Double Implements ISACell.Percentage
            Get
                Return mvarPercentage
            End Get
            Set(ByVal MyValue As Double)
                mvarPercentage = MyValue
            End Set
        End Property

        Public Property DefaultType() As Analysis.SegementationCellEnum Implements ISACell.DefaultType
            Get
                Return mvarDefaultType
            End Get
            Set(ByVal MyValue As Analysis.SegementationCellEnum)
                mvarDefaultType = MyValue
            End Set
        End Property

        Public Property ExpectedType() As Analysis.SegementationCellEnum Implements ISACell.ExpectedType
            Get
                Return mvarExpectedType
            End Get
            Set(ByVal MyValue As Analysis.SegementationCellEnum)
                mvarExpectedType = MyValue
            End Set
        End Property

        Public Property FoundType() As Analysis.SegementationCellEnum Implements ISACell.FoundType
            Get
                Return mvarFoundType
            End Get
            Set(ByVal MyValue As Analysis.SegementationCellEnum)
                mvarFoundType = MyValue
            End Set
        End Property

        Public Property Value() As Double Implements ISACell.Value
            Get
                Return mvarValue
            End Get
            Set(ByVal MyValue As Double)
                mvarValue = MyValue
            End Set
        End Property
    End Class

    Partial Public Class SAMembers
        Inherits List(Of SAMember)

        Public Sub New()
            Initialize()
        End Sub

        Private Sub Initialize()
            Clear()
        End Sub

        ''' <summary>
        ''' Adds the member only if no existing item has the same UniqueName, compared
        ''' case-sensitively. For example, if the list holds "A" and "B", adding a new object named
        ''' "B" returns the existing "B" instance and Count stays 2. Adding "C" appends it at index
        ''' 2 and returns it.
        ''' </summary>
        Public Function Add(ByVal MyCategory As SAMember) As SAMember
            Dim Exists As Boolean

            ' Exists is True when the member is new, that is, when no item with its name was
            ' found.
            Exists = Not CheckingExistingItem(MyCategory)
            If Exists Then
                ' Inserting at Count appends, so the new member ends up at index Count - 1, which
                ' the final Return reads back.
                Insert(Count, MyCategory)
            Else
                ' Returns the stored duplicate rather than the argument, so callers should use the
                ' returned reference.
                Return Me.Item(MyCategory.UniqueName)
            End If

            Return Me.Item(Count - 1)
        End Function

        Private Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim Exists As Boolean
            Dim mItem As Integer

            Dim MyCategory As SAMember
            Dim mEnd As Integer

            If Count <= 0 Then
                Exists = False
            Else
                mEnd = Count - 1

                For mItem = 0 To Count - 1
                    MyCategory = Item(mItem)

                    Exists = MyCategory.UniqueName.Equals(Key)

                    If Exists Then
                        Exit For
                    End If
                Next
            End If

            Return Exists
        End Function

        ''' <summary>
        ''' Linear scan that stops at the first item whose UniqueName equals the candidate's. An
        ''' empty list reports False.
        ''' </summary>
        Private Function CheckingExistingItem(ByVal MyCategory As SAMember) As Boolean
            Dim Exists As Boolean
            Dim mItem As Integer

            Dim myTempCategory As SAMember
            Dim mEnd As Integer

            If Count <= 0 Then
                Exists = False
            Else
                mEnd = Count - 1

                For mItem = 0 To Count - 1
                    myTempCategory = Item(mItem)

                    Exists = myTempCategory.UniqueName.Equals(MyCategory.UniqueName)

                    If Exists Then
                        Exit For
                    End If
                Next
            End If

            Return Exists
        End Function

        ''' <summary>
        ''' Compares hierarchy unique names after converting both to upper case, so "[Time]" matches
        ''' "[TIME]". This differs from the case-sensitive UniqueName lookups elsewhere in the
        ''' class.
        ''' </summary>
        Public Overloads Function CheckHierarchyExists(ByVal Key As String) As Boolean
            Dim Exists As Boolean
            Dim mItem As Integer

            Dim myTempCategory As SAMember
            Dim mEnd As Integer

            If Count <= 0 Then
                Exists = False
            Else
                mEnd = Count - 1

                For mItem = 0 To Count - 1
                    myTempCategory = Item(mItem)

                    ' Key must not be Nothing, because ToUpper is called on it for every item.
                    Exists = myTempCategory.HierarchyUniqueName.ToUpper.Equals(Key.ToUpper)

                    If Exists Then
                        Exit For
                    End If
                Next
            End If

            Return Exists
        End Function

        ''' <summary>
        ''' Adds a string overload beside the integer indexer inherited from List. It returns the
        ''' first member whose UniqueName matches exactly, or Nothing when none matches or the list
        ''' is empty.
        ''' </summary>
        Default Overloads ReadOnly Property Item(ByVal Mykey As String) As SAMember
            Get
                Dim mItem As Integer
                Dim Result As SAMember
                Dim results As Boolean
                Dim mCategory As SAMember
                Dim mEnd As Integer

                Result = Nothing

                If Count <= 0 Then
                Else
                    mEnd = Count - 1

                    For mItem = 0 To Count - 1
                        ' The Integer argument selects the inherited positional indexer, not this
                        ' string overload.
                        mCategory = Me.Item(mItem)

                        results = mCategory.UniqueName.Equals(Mykey)

                        If results Then
                            'return the item
                            Return mCategory
                        End If
                    Next
                End If

                Return Result
            End Get
        End Property
    End Class
End Namespace
