' Wraps a hierarchy, level or member as a node in a tree of expression parts, keeping the owner
' object, an option, an optional inner function, search conditions and child nodes. The
' constructors copy the owner's unique name into the base caption, and UniqueName and Caption both
' read it back, so that string is how the node is identified. CreateInstance picks the constructor
' from the owner's exact runtime type. AddChild fills the node's own option and inner function
' while it is still empty and appends children afterwards. Hierarchy, IsTimeHierarchy, OwnerType
' and IsGenerate are derived from the owner, the option and the Parent chain.
Imports Cydalio.Olap.Data

Namespace Connectors.Olap
Partial Public Class CVMember
  Inherits BaseObject

  ''' <summary>
  ''' Holds the inner function when this node carries the function itself; AddChild sets it only
  ''' while the node has no children and no option.
  ''' </summary>
  Private mvarCVInnerFunction As CVInnerFunction
  Private mvarOwner As Object '  Member, Hierarchy, Level, CVRangeMember
  Private mvarParent As CVMember
  ''' <summary>
  ''' Decides how the owner is expanded; IsGenerate also reads its numeric value.
  ''' </summary>
  Private mvarMemberOption As MemberOption
  Private mvarDescendantLevel As Level
  Private mvarSearchConditions As Object
  ''' <summary>
  ''' Created on first read of Children, so callers never see Nothing.
  ''' </summary>
  Private mvarChildren As System.Collections.Generic.List(Of CVMember)
  Private mvarLag As Integer
  Private mvarPeriodLevel As Level

  ''' <summary>
  ''' Leaves owner and caption unset; AddChild uses it for child nodes that carry only an inner
  ''' function.
  ''' </summary>
  Private Sub New()
    MyBase.New()
  End Sub

  ' A CVMember stands for its owner (a hierarchy, a level, or a member with an option); its
  ' caption, which UniqueName reads, is the owner's unique name.
  Public Sub New(ByVal MyHierarchy As Hierarchy)
    Me.New()
    mvarOwner = MyHierarchy
    MyBase.Caption = MyHierarchy.UniqueName
  End Sub

  Public Sub New(ByVal MyLevel As Level)
    Me.New()
    mvarOwner = MyLevel
    MyBase.Caption = MyLevel.UniqueName
  End Sub

  Public Sub New(ByVal MyMember As Member, ByVal MyMemberOption As MemberOption)
    Me.New()
    mvarOwner = MyMember
    mvarMemberOption = MyMemberOption
    MyBase.Caption = MyMember.UniqueName
  End Sub

  ''' <summary>
  ''' Owner types are matched with GetType Is, so only exact Hierarchy, Level or Member instances
  ''' work; subclasses, other types and a Nothing owner all return Nothing. Neither ByRef argument
  ''' is reassigned.
  ''' </summary>
  Public Shared Function CreateInstance(ByRef MyOwner As Object, _
                                        ByRef MySearchConditions As Object) As CVMember

    Dim CVMember As CVMember
    Dim mCVHierarchyMember As CVMember
    Dim mCVLevelMember As CVMember
    Dim mCVMember As CVMember
    Dim mMember As Member
    Dim mHierarchy As Hierarchy
    Dim mLevel As Level

    If MyOwner Is Nothing Then
      CVMember = Nothing

    ElseIf MySearchConditions Is Nothing Then

      ' With Select Case True, the first case whose test is True runs.
      Select Case True
        Case MyOwner.GetType Is GetType(Hierarchy)
          mHierarchy = CType(MyOwner, Hierarchy)
          CVMember = New CVMember(mHierarchy)

        Case MyOwner.GetType Is GetType(Level)
          mLevel = CType(MyOwner, Level)
          CVMember = New CVMember(mLevel)

        Case MyOwner.GetType Is GetType(Member)
          mMember = CType(MyOwner, Member)
          CVMember = New CVMember(mMember, MemberOption.Option_Children)

        Case Else
          CVMember = Nothing

      End Select

    Else
      '
      '********************************************************************
      ' Handle where MyOwner is a Hierarchy, Level or Member.
      ' If the MySearchConditions is supplied, a member
      ' gets the search conditions option instead of its children.
      '********************************************************************
      '
      Select Case True
        Case MyOwner.GetType Is GetType(Hierarchy)
          mHierarchy = CType(MyOwner, Hierarchy)
          mCVHierarchyMember = New CVMember(mHierarchy)
          ' Search conditions are stored as given; hierarchy and level nodes keep the default
          ' option.
          mCVHierarchyMember.SearchConditions = MySearchConditions
          CVMember = mCVHierarchyMember

        Case MyOwner.GetType Is GetType(Level)
          mLevel = CType(MyOwner, Level)
          mCVLevelMember = New CVMember(mLevel)
          mCVLevelMember.SearchConditions = MySearchConditions
          CVMember = mCVLevelMember

        Case MyOwner.GetType Is GetType(Member)
          mMember = CType(MyOwner, Member)
          ' A member with conditions gets Option_SearchConditions instead of Option_Children, so
          ' the conditions replace its children.
          mCVMember = New CVMember(mMember, MemberOption.Option_SearchConditions)
          mCVMember.SearchConditions = MySearchConditions
          CVMember = mCVMember

        Case Else
          CVMember = Nothing

      End Select

    End If

    Return CVMember
  End Function


  ''' <summary>
  ''' Gives the same result as the two-argument overload called with Nothing search conditions.
  ''' </summary>
  Public Shared Function CreateInstance(ByRef MyOwner As Object) As CVMember

    Dim CVMember As CVMember
    Dim mMember As Member
    Dim mHierarchy As Hierarchy
    Dim mLevel As Level

    If MyOwner Is Nothing Then
      CVMember = Nothing
    Else
      Select Case True
        Case MyOwner.GetType Is GetType(Hierarchy)
          mHierarchy = CType(MyOwner, Hierarchy)
          CVMember = New CVMember(mHierarchy)

        Case MyOwner.GetType Is GetType(Level)
          mLevel = CType(MyOwner, Level)
          CVMember = New CVMember(mLevel)

        Case MyOwner.GetType Is GetType(Member)
          mMember = CType(MyOwner, Member)
          CVMember = New CVMember(mMember, MemberOption.Option_Children)

        Case Else
          CVMember = Nothing

      End Select
    End If

    Return CVMember
  End Function
  '
  Public Sub AddChild(ByVal MyFunction As CVInnerFunction)

    Dim CVMember As CVMember
    Dim mIsEmpty As Boolean

    ' A node counts as empty only with no children and Option_None. For example, a node from the
    ' Hierarchy constructor takes the first function itself, and a second call finds
    ' Option_InnerFunction and appends a child. A member node made by CreateInstance already has
    ' an option, so its first function becomes a child.
    mIsEmpty = (Children.Count = 0) AndAlso (Me.mvarMemberOption = MemberOption.Option_None)

    If mIsEmpty Then
      Me.mvarMemberOption = MemberOption.Option_InnerFunction
      mvarCVInnerFunction = MyFunction
    Else
      ' The child has no owner, so its caption is never set; OwnerType on it would hit a Nothing
      ' owner.
      CVMember = New CVMember
      CVMember.mvarMemberOption = MemberOption.Option_InnerFunction
      CVMember.CVInnerFunction = MyFunction
      '
      ' Add the CVMember to children
      '
      Me.Children.Add(CVMember)
      '
    End If

  End Sub

    Public Sub AddChild(ByVal MyCVMember As CVMember)

        Dim mIsEmpty As Boolean

        mIsEmpty = (Children.Count = 0) AndAlso (Me.mvarMemberOption = MemberOption.Option_None)

        If mIsEmpty Then
            ' When empty, only the given node's option and inner function are copied in; its
            ' owner, caption, search conditions and children are not kept.
            Me.mvarMemberOption = MyCVMember.FunctionalOption
            mvarCVInnerFunction = MyCVMember.CVInnerFunction
        Else
            Children.Add(MyCVMember)
        End If

    End Sub

  Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
    Get
      Return ObjectTypeEnum.CVMember
    End Get
  End Property

  Public ReadOnly Property Children() As System.Collections.Generic.List(Of CVMember)
    Get
      ' Reading Count in AddChild is enough to create the list.
      If (mvarChildren Is Nothing) Then
        mvarChildren = New System.Collections.Generic.List(Of CVMember)
      End If

      Return mvarChildren
    End Get
  End Property

  Public ReadOnly Property Owner() As Object

    Get
      Return mvarOwner
    End Get
  End Property

  Public ReadOnly Property Parent() As CVMember

    Get
      Return mvarParent
    End Get
  End Property

  Public Property CVInnerFunction() As CVInnerFunction

    Get
      CVInnerFunction = mvarCVInnerFunction
    End Get
    Set(ByVal lnewvalue As CVInnerFunction)
      mvarCVInnerFunction = lnewvalue
    End Set
  End Property

  Public ReadOnly Property Hierarchy() As Hierarchy
    Get
      Dim mHierarchy As Hierarchy
      Dim mHasOwner As Boolean

      mHasOwner = Not (mvarOwner Is Nothing)
      ' Each owner kind is mapped to its hierarchy. A Nothing owner or an unrecognised type gives
      ' Nothing rather than an error.
      If mHasOwner Then
        Select Case True
          Case mvarOwner.GetType Is GetType(Hierarchy)
            mHierarchy = CType(mvarOwner, Hierarchy)
          Case mvarOwner.GetType Is GetType(Level)
            mHierarchy = CType(CType(mvarOwner, Level).Hierarchy, Hierarchy)
          Case mvarOwner.GetType Is GetType(Member)
            mHierarchy = CType(CType(mvarOwner, Member).Hierarchy, Hierarchy)
          Case mvarOwner.GetType Is GetType(CVRangeMember)
            mHierarchy = CType(CType(mvarOwner, CVRangeMember).Hierarchy, Hierarchy)
          Case Else
            mHierarchy = Nothing
        End Select
      Else
        mHierarchy = Nothing
      End If

      Return mHierarchy

    End Get
  End Property

  Public ReadOnly Property IsTimeHierarchy() As Boolean

    Get

      Dim mHierarchy As Hierarchy
      Dim mNothing As Boolean
      '
      Select Case True

        ' The only case is True, so this branch always runs; it delegates to the owner's hierarchy
        ' and returns False when there is none.
        Case True

          mHierarchy = Me.Hierarchy
          mNothing = mHierarchy Is Nothing

          If mNothing Then
            IsTimeHierarchy = False
          Else
            IsTimeHierarchy = mHierarchy.IsTimeHierarchy
          End If

      End Select

    End Get

  End Property

  '
  ' Caption is set by MDX Parser, Get = UniqueName
  '
  Public Overrides Property Caption() As String

    Get
      ' The getter goes through UniqueName, which returns MyBase.Caption, so the value read is
      ' always the last one stored by a constructor or by this setter.
      Return Me.UniqueName

    End Get
    Set(ByVal Value As String)
      '
      ' Set the instance of the object hidden variable.
      '
      MyBase.Caption = Value
      '

    End Set
  End Property

  Public Overrides Property UniqueName() As String
    Get
      ' I use Caption because a column-level uniquename
      ' should be consistent with the MDX if specified
      ' 
      ' This is done because MDX identifies this CVMember 
      ' by its Caption.
      '
      Return MyBase.Caption
    End Get

    Set(ByVal Value As String)

      ' Always throws; the identifying string can only change through Caption.
      Throw New Exception("Set on CVMember.UniqueName is not supported.")

    End Set
  End Property


  Public Property FunctionalOption() As MemberOption
    Get
      FunctionalOption = mvarMemberOption

    End Get
    Set(ByVal value As MemberOption)
      '
      ' Set the MemberExpression option (the parameters for the 
      ' expression (e.g., a Low Level, and High Level for a Range
      '
      mvarMemberOption = value
      '
    End Set
  End Property
  '
  Public Property DescendantLevel() As Level
    Get
      DescendantLevel = mvarDescendantLevel
      '
    End Get
    Set(ByVal value As Level)
      mvarDescendantLevel = value
      '
    End Set
  End Property

  Public ReadOnly Property IsGenerate() As Boolean
    Get

      Dim mParent As CVMember
      Dim mSameObject As Boolean
      Dim mLevelIndex As Integer

      mSameObject = mvarOwner Is Nothing

      If mSameObject Then
        IsGenerate = False

      Else
        mSameObject = Me.Parent Is Nothing

        If mSameObject Then
          ' The option is converted to an integer and reduced by one, and indices 0, 1, 5 and 10
          ' count. For example, an option whose value is 6 gives index 5 and returns True, while
          ' value 3 gives index 2 and returns False. A node without a parent tests its own option.
          mLevelIndex = CInt(Me.FunctionalOption) - 1

          Select Case mLevelIndex
            Case 0, 1, 5, 10
              IsGenerate = True

            Case Else
              IsGenerate = False

          End Select

        Else
          ' With a parent, this node's own option is not tested; ancestors are checked nearest
          ' first. The first match returns True, and reaching the top of the chain returns False.
          mParent = Me.Parent

          Do While True

            mSameObject = Not (mParent Is Nothing)

            If mSameObject Then
              mLevelIndex = CInt(mParent.FunctionalOption) - 1

              Select Case mLevelIndex
                Case 0, 1, 5, 10
                  IsGenerate = True
                  Exit Do

                Case Else
                  '
                  ' Check out the parent level index..
                  ' 
                  mSameObject = (Not (mParent.Parent Is Nothing))

                  If mSameObject Then
                    mParent = mParent.Parent
                  Else
                    ' Setting mParent to Nothing makes the next pass take the False branch, which
                    ' ends the loop.
                    mParent = Nothing
                  End If

              End Select
            Else
              IsGenerate = False
              Exit Do
            End If

          Loop

        End If
      End If
    End Get
  End Property

  ''' <summary>
  ''' Held as an untyped Object, which is not inspected here; CreateInstance stores it on hierarchy,
  ''' level and member nodes.
  ''' </summary>
  Public Property SearchConditions() As Object
    Get
      SearchConditions = mvarSearchConditions
    End Get

    Set(ByVal value As Object)
      mvarSearchConditions = value
    End Set
  End Property

  Public ReadOnly Property OwnerType() As ObjectTypeEnum

    Get

      Select Case True

        ' Unlike Hierarchy, this property calls mvarOwner.GetType without a Nothing check, so it
        ' expects an owner. Only exact type matches count; anything else gives Unknown.
        Case mvarOwner.GetType Is GetType(Hierarchy)
          OwnerType = ObjectTypeEnum.Hierarchy
          '
        Case mvarOwner.GetType Is GetType(Member)
          OwnerType = ObjectTypeEnum.Member
          '
        Case mvarOwner.GetType Is GetType(Level)
          OwnerType = ObjectTypeEnum.Level
          '
        Case mvarOwner.GetType Is GetType(CVRangeMember)
          OwnerType = ObjectTypeEnum.CVRangeMember
          '
        Case Else
          OwnerType = ObjectTypeEnum.Unknown

      End Select
    End Get
  End Property

  ''' <summary>
  ''' Only stored and returned; nothing shown here reads the value.
  ''' </summary>
  Public Property Lag() As Integer
    Get
      Return mvarLag
    End Get
    Set(ByVal value As Integer)
      mvarLag = value
    End Set
  End Property

End Class
End Namespace
