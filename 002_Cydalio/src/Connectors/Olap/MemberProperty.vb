' Models named properties of an OLAP member, a list that keeps them unique by UniqueName, and a
' type converter for their values. MemberProperties.Add with name, type and value first passes the
' value to the owner's OlapProperties when an owner was given, then wraps it in a MemberProperty
' and sends it through the de-duplicating Add. Duplicate checks and the string indexer both
' compare UniqueName after upper-casing both sides, so "Sales" and "SALES" count as one key.
Imports System.ComponentModel
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Namespace Connectors.Olap
Public Class MemberProperty
    Inherits BaseObject

#Region " Member Variables "

    Private mvarMember As Cydalio.Connectors.Olap.Member
    Private mvarValue As Object

    ''' <summary>
    ''' The member is kept as a back-reference and returned by Member, which is Nothing when the
    ''' argument is omitted.
    ''' </summary>
    Public Sub New(Optional ByRef MyMember As Member = Nothing)
        mvarMember = MyMember
    End Sub

#End Region

#Region " Properties "
    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.MemberProperty
        End Get
    End Property

    ''' <summary>
    ''' The getter creates an empty MemberPropertyValue on first read, so it never returns Nothing.
    ''' The setter wraps whatever is assigned in a new MemberPropertyValue, so reading back gives
    ''' that wrapper rather than the object assigned.
    ''' </summary>
    Public Property Value() As Object
        Get
            If mvarValue Is Nothing Then
                mvarValue = New MemberPropertyValue
            End If
            Return mvarValue
        End Get
        Set(ByVal value As Object)
            mvarValue = New MemberPropertyValue(value)
        End Set
    End Property

    Public ReadOnly Property Member() As Cydalio.Connectors.Olap.Member
        Get
            Return mvarMember
        End Get
    End Property

#End Region

End Class

Public Class MemberProperties
    Inherits List(Of Cydalio.Connectors.Olap.MemberProperty)
    Implements Cydalio.Common.IBaseCollection

#Region " Member Variables "

    ''' <summary>
    ''' Set once per collection instance by the parameterless constructor, which every constructor
    ''' runs.
    ''' </summary>
    Protected mvarObjectID As String
    Protected mvarShortTooltip As String


#End Region

#Region " Constructors "

    Public Sub New()
        mvarObjectID = GuidHelper.GetGUID(False, True)
        mvarShortTooltip = String.Empty
    End Sub

    ''' <summary>
    ''' Optional owner; when set, the three-argument Add also records each property through its
    ''' OlapProperties.
    ''' </summary>
    Private mvarOwner As BaseObject

    Public Sub New(ByVal MyOwner As BaseObject)
        Me.New()
        mvarOwner = MyOwner
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property ObjectID() As String Implements Cydalio.Common.IBaseCollection.ObjectID
        Get
            Return mvarObjectID
        End Get
    End Property

    Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements Cydalio.Common.IBaseCollection.ObjectType
        Get
            Return ObjectTypeEnum.BaseCollection
        End Get
    End Property

    Public ReadOnly Property LongTooltip() As String Implements Cydalio.Common.IBaseCollection.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ShortTooltip() As String Implements Cydalio.Common.IBaseCollection.ShortTooltip
        Get
            Return mvarShortTooltip
        End Get
    End Property

#End Region

#Region " Methods "

    Public Sub SetToolTip() Implements IBaseCollection.SetToolTip

    End Sub

    ''' <summary>
    ''' The owner is updated before the duplicate check, so it receives SetProperty even when the
    ''' list already holds that UniqueName and nothing is appended. Name and UniqueName both take
    ''' MyName.
    ''' </summary>
    Public Function Add(ByVal MyName As String, ByVal MyType As Type, ByVal MyValue As Object) As Integer
        If mvarOwner IsNot Nothing Then mvarOwner.OlapProperties.SetProperty(MyName, MyType, MyValue)
        Return Add(New MemberProperty With {.Name = MyName, .UniqueName = MyName, .Value = MyValue})
    End Function
    ''' <summary>
    ''' Appends only when no item has the same UniqueName, ignoring case. When one does, the
    ''' position is that of the item whose UniqueName matched.
    ''' </summary>
    Public Function Add(ByVal MyCategory As Cydalio.Connectors.Olap.MemberProperty) As Integer

        Dim blnExist As Boolean

        ' blnExist is true when no match was found. With items "A" and "B", adding "b" appends
        ' nothing and returns 1, while adding "C" appends it and returns 2.
        blnExist = Not (Me.CheckingExistingItem(MyCategory.UniqueName))
        If (blnExist = True) Then
            ' Inserting at Count appends to the end.
            Insert(Me.Count, MyCategory)
        Else
            Return Me.IndexOf(Me.Item(MyCategory.UniqueName))
        End If

        Return Me.Count - 1

    End Function

    ''' <summary>
    ''' With MyCheck False the duplicate check is skipped and the item is always appended, so equal
    ''' UniqueNames can coexist; the string indexer then returns only the first of them.
    ''' </summary>
    Public Function Add(ByVal MyCategory As Cydalio.Connectors.Olap.MemberProperty, ByVal MyCheck As Boolean) As Integer

        Dim blnExist As Boolean

        blnExist = MyCheck

        If (blnExist = True) Then
            blnExist = Not (Me.CheckingExistingItem(MyCategory.UniqueName))
            If (blnExist = True) Then
                Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            Else
                Return Me.IndexOf(Me.Item(MyCategory.UniqueName))
            End If
        Else
            Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End If

    End Function

    ''' <summary>
    ''' Linear scan using current-culture ToUpper on both sides. An empty list returns False without
    ''' reading Key. Otherwise a Nothing Key, or an item whose UniqueName is Nothing, raises
    ''' NullReferenceException.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

        Dim exists As Boolean

        If Me.Count <= 0 Then
            Return False
        End If

        For Each item As MemberProperty In Me
            exists = (item.UniqueName.ToUpper.Equals(Key.ToUpper))
            If (exists = True) Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' String-keyed default indexer alongside the integer one inherited from List. It returns the
    ''' first case-insensitive match, or Nothing when none exists, instead of throwing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Cydalio.Connectors.Olap.MemberProperty

        Get
            Dim exists As Boolean

            If (Me.Count <= 0) Then
                Return Nothing
            End If

            For Each prop As MemberProperty In Me
                exists = (prop.UniqueName.ToUpper.Equals(Mykey.ToUpper))
                If (exists = True) Then
                    Return prop
                End If
            Next

            Return Nothing
        End Get

    End Property

#End Region



End Class

Public Class MemberPropertyValueConverter
    Inherits TypeConverter


    ''' <summary>
    ''' Object and String sources are reported as convertible; any other type is left to the base
    ''' converter.
    ''' </summary>
    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        Dim acceptable As Boolean

        acceptable = sourceType.Equals(GetType(Object))
        If acceptable = True Then
            Return True
        Else
            acceptable = (sourceType.Equals(GetType(String)))
            If acceptable = True Then
                Return True
            Else
                Return MyBase.CanConvertFrom(context, sourceType)
            End If
        End If
    End Function

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean

        Dim acceptable As Boolean

        acceptable = destinationType.Equals(GetType(String))
        If acceptable = True Then Return True

        acceptable = destinationType.Equals(GetType(Object))
        If acceptable = True Then Return True

        Return MyBase.CanConvertTo(context, destinationType)

    End Function

    ''' <summary>
    ''' CType succeeds for values that convert to String, such as 5 becoming "5", but only actual
    ''' String instances are returned here. Everything else goes to the base converter. A failed
    ''' cast is rethrown as InvalidCastException carrying value.ToString.
    ''' </summary>
    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object

        Try

            Dim myvalue As String = CType(value, String)
            If TypeOf value Is String Then
                Return myvalue
            End If

        Catch except As Exception
            Throw New InvalidCastException(value.ToString)
        End Try

        Return MyBase.ConvertFrom(context, culture, value)

    End Function

    ''' <summary>
    ''' Conversion to String uses value.ToString, so a Nothing value raises NullReferenceException.
    ''' Other destinations, Object included, are handled by the base converter.
    ''' </summary>
    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object

        Dim acceptable As Boolean

        acceptable = destinationType.Equals(GetType(String))
        If acceptable = True Then
            Return value.ToString
        Else
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End If

    End Function

End Class

End Namespace
