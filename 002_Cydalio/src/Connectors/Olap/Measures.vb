' Keeps measures in a list keyed, without regard to case, by UniqueName. Every public constructor
' first runs the parameterless one to get an object ID, and the MeasureGroup overload also records
' the owning group. Add uses CheckingExistingItem to keep out a second measure with the same
' UniqueName and then reports the index of whichever measure holds that name.
Option Strict Off
Option Explicit On
Imports Cydalio.Common.Namespace


Namespace Connectors.Olap
Public Class Measures
    Inherits list(Of Measure)
    Implements IBaseCollection


    Protected mvarObjectID As String
    Protected mvarShortTooltip As String
    Private mvarCube As Cube

    Private mvarMeasureGroup As MeasureGroup

#Region "Constructor"

    ''' <summary>
    ''' Being Friend, code outside the assembly builds a list only through the Cube or MeasureGroup
    ''' overloads, and both of them run this first.
    ''' </summary>
    Friend Sub New()
        MyBase.New()
        mvarObjectID = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
        mvarShortTooltip = String.empty
    End Sub

    Public Sub New(ByRef MyCube As Cube)
        Me.New()
    End Sub

    Public Sub New(ByRef MyMeasureGroup As MeasureGroup)
        Me.New()
        mvarMeasureGroup = MyMeasureGroup
    End Sub

#End Region

#Region "Interface"
    Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
        Get
            ObjectID = mvarObjectID
        End Get
    End Property
    Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
        Get
            ObjectType = ObjectTypeEnum.BaseCollection
        End Get
    End Property
    Public ReadOnly Property LongTooltip As String Implements IBaseCollection.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property
    Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
        Get
            Return mvarShortTooltip
        End Get
    End Property

    Public Sub SetToolTip() Implements IBaseCollection.SetToolTip

    End Sub
#End Region
#Region "Methods"
    Public Function Add(ByVal MyCategory As Measure) As Integer
        Dim MyCheck As Boolean
        ' MyCheck is always False when tested, so the check always runs, and a measure whose
        ' UniqueName differs only in case from one already listed is not added.
        If Not (MyCheck) Then MyCheck = CheckingExistingItem(MyCategory.UniqueName)
        If Not (MyCheck) Then
            MyBase.Insert(Me.Count, MyCategory)
            Add = (Me.Count - 1)
        Else
            ' The index is that of the measure already in the list whose UniqueName matched.
            Add = IndexOf(Me.Item(MyCategory.UniqueName))
        End If
    End Function
    Public Function Add(ByVal MyCategory As Measure, ByVal MyCheck As Boolean) As Integer
        Dim bCheck As Boolean
        ' With MyCheck False nothing is checked, so bCheck stays False and the measure is appended
        ' even if its UniqueName repeats.
        If (MyCheck) Then bCheck = CheckingExistingItem(MyCategory.UniqueName)
        If Not (bCheck) Then
            MyBase.Insert(Me.Count, MyCategory)
            Add = (Me.Count - 1)
        Else
            Add = IndexOf(Me.Item(MyCategory.UniqueName))
        End If
    End Function
    ''' <summary>
    ''' Compares UniqueName rather than Name, upper-casing both sides in the current culture; an
    ''' empty list returns False without looping.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count > 0 Then
            For Each myItem As Measure In Me
                If myItem.UniqueName.ToUpper.Equals(Key.ToUpper) Then
                    Return True
                End If
            Next
            Return False
        End If
        CheckingExistingItem = False
    End Function

    ''' <summary>
    ''' Both Add overloads use this to find a match's index. It returns the earliest measure in list
    ''' order, so after a forced duplicate the first copy wins, and an unmatched key gives Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Measure
        Get
            For Each myItem As Measure In Me
                If myItem.UniqueName.ToUpper.Equals(Mykey.ToUpper) Then
                    Return myItem
                End If
            Next
            Return Nothing
        End Get
    End Property

#End Region

End Class
End Namespace
