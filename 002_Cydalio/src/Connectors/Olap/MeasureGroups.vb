' Keeps the measure groups of one Level in a list whose names are matched without regard to case.
' The constructor fixes the owning Level and an object ID, and Cube is reached through that Level.
' Add appends a group only when CheckingExistingItem finds no group of the same name, and the
' default Item property uses the same name test, so both must keep matching alike.
Option Strict Off
Option Explicit On
Imports Cydalio.Common.Namespace



Namespace Connectors.Olap
Public Class MeasureGroups
    Inherits List(Of MeasureGroup)
    Implements IBaseCollection
    Protected mvarObjectID As String
    Protected mvarShortTooltip As String

    Private mvarLevel As Level
#Region "Constructor"
    ''' <summary>
    ''' MyLevel is stored as given, and Cube reads through it later, so a Nothing level makes Cube
    ''' throw when it is accessed.
    ''' </summary>
    Public Sub New(ByRef MyLevel As Level)
        MyBase.New()
        mvarLevel = MyLevel
        mvarObjectID = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
        mvarShortTooltip = String.empty
    End Sub
#End Region
#Region "Properties"
    Public ReadOnly Property Level() As Level
        Get
            Level = mvarLevel
        End Get
    End Property
    Public ReadOnly Property Cube() As Cube
        Get
            Cube = Level.Cube
        End Get
    End Property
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
#Region "Public ReadOnly Properties"
    ''' <summary>
    ''' Returns the first group whose upper-cased Name equals the upper-cased key, or Nothing when
    ''' none does; for a list holding Sales and Stock, the key "STOCK" gives Stock.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As MeasureGroup
        Get
            For Each myItem As MeasureGroup In Me
                If myItem.Name.ToUpper.Equals(Mykey.ToUpper) Then
                    Return myItem
                End If
            Next
            Return Nothing
        End Get
    End Property
#End Region
#Region "Methods"
    Public Function Add(ByVal MyCategory As MeasureGroup) As Integer
        Dim MyCheck As Boolean
        ' MyCheck is always False when tested here, so this overload always runs the name check.
        If Not (MyCheck) Then MyCheck = CheckingExistingItem(MyCategory.Name)
        If Not (MyCheck) Then
            MyBase.Insert(Me.Count, MyCategory)
            Add = (Me.Count - 1)
        Else
            ' The index is that of the group whose name matched.
            Add = IndexOf(Item(MyCategory.Name))
        End If
    End Function
    ''' <summary>
    ''' Passing MyCheck as False skips the name test and appends even a duplicate: a second Sales
    ''' goes in at index 2 of [Sales, Stock], yet Item and the other Add still resolve Sales to
    ''' index 0.
    ''' </summary>
    Public Function Add(ByVal MyCategory As MeasureGroup, ByVal MyCheck As Boolean) As Integer
        Dim bCheck As Boolean
        If (MyCheck) Then bCheck = CheckingExistingItem(MyCategory.Name)
        If Not (bCheck) Then
            MyBase.Insert(Me.Count, MyCategory)
            Add = (Me.Count - 1)
        Else
            Add = IndexOf(Item(MyCategory.Name))
        End If
    End Function

    ''' <summary>
    ''' An empty list returns False at once; otherwise names are upper-cased in the current culture
    ''' and compared in list order.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count > 0 Then
            For Each myItem As MeasureGroup In Me
                If myItem.Name.ToUpper.Equals(Key.ToUpper) Then
                    Return True
                End If
            Next
            Return False
        End If
        CheckingExistingItem = False
    End Function
#End Region

End Class
End Namespace
