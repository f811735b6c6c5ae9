' Keeps each Olap object's descriptive values (caption, name, unique name, description, tooltips
' and an object ID) in one name-keyed OlapProperties collection instead of separate fields. The
' constructor calls the overridable Initialize, which creates the collection and stores a
' generated GUID string under "ObjectID". Setters go through SetProperty, which adds a property
' the first time a name is set and overwrites its value after that. Getters look the name up and
' return an empty string when the property or its value is missing.
#Region " Imports "

Imports System

Imports Cydalio.Common
Imports Cydalio.Common.Strings

#End Region

Namespace Connectors.Olap

    Public MustInherit Class BaseObject
        Implements IBaseObject

        ''' <summary>
        ''' Backing store for OlapProperties. Replacing it through the property setter discards
        ''' every value stored so far, ObjectID included.
        ''' </summary>
        Protected mvarOlapProperties As OlapProperties

#Region " Constructor "

        ''' <summary>
        ''' Initialize runs from the base constructor, so an override executes before a derived
        ''' class's own field initializers and constructor body and cannot rely on state they set.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
            Initialize()
        End Sub

        ''' <summary>
        ''' Replaces any existing collection, so a later call wipes all stored values and assigns a
        ''' new ObjectID. An override that skips MyBase.Initialize leaves ObjectID reading as an
        ''' empty string.
        ''' </summary>
        Protected Overridable Sub Initialize()
            mvarOlapProperties = New OlapProperties
            SetProperty("ObjectID", GetType(String), GuidHelper.GetGUID(False, True))
        End Sub

#End Region

#Region " Properties "

        Public Overridable Property Caption() As String Implements IBaseObject.Caption
            Get
                ' Returns String.Empty rather than Nothing when Caption was never set or was set
                ' to Nothing, so callers need no null check.
                Dim zRetValue As String = String.Empty

                Dim zProperty As OlapProperty = OlapProperties("Caption")

                If zProperty Is Nothing = False Then
                    If zProperty.Value Is Nothing = False Then
                        ' CStr also converts non-string values. A value CStr cannot convert throws
                        ' InvalidCastException here.
                        zRetValue = CStr(zProperty.Value)
                    End If
                End If

                Return zRetValue


            End Get
            Set(ByVal Value As String)
                SetProperty("Caption", GetType(String), Value)
            End Set
        End Property

        Public Overridable Property Description() As String Implements IBaseObject.Description
            Get
                Dim zRetValue As String = String.Empty

                Dim zProperty As OlapProperty = OlapProperties("Description")

                If zProperty Is Nothing = False Then
                    If zProperty.Value Is Nothing = False Then

                        zRetValue = CStr(zProperty.Value)

                    End If
                End If

                Return zRetValue

            End Get
            Set(ByVal Value As String)
                SetProperty("Description", GetType(String), Value)
            End Set
        End Property

        Public Overridable Property Name() As String Implements IBaseObject.Name
            Get
                Dim zRetValue As String = String.Empty

                Dim zProperty As OlapProperty = OlapProperties("Name")

                If zProperty Is Nothing = False Then
                    If zProperty.Value Is Nothing = False Then
                        zRetValue = CStr(zProperty.Value)
                    End If
                End If

                Return zRetValue

            End Get
            Set(ByVal Value As String)
                SetProperty("Name", GetType(String), Value)
            End Set
        End Property

        ''' <summary>
        ''' The object as lists and captions show it (the connection dialog's database and cube options): its name.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' An unset Name yields an empty string here, not Nothing.
            Return Name
        End Function

        Public Overridable Property OlapProperties() As OlapProperties Implements IBaseObject.OlapProperties
            Get
                ' Lazy creation keeps the getters and SetProperty working even after Nothing was
                ' assigned through the setter or an override of Initialize skipped creating the
                ' collection.
                If mvarOlapProperties Is Nothing Then

                    mvarOlapProperties = New OlapProperties()
                End If

                Return mvarOlapProperties
            End Get

            Set(ByVal Value As OlapProperties)
                ' Nothing is accepted here. The getter then creates a fresh, empty collection on
                ' its next access.
                mvarOlapProperties = Value

            End Set

        End Property

        Public Overridable Property UniqueName() As String Implements IBaseObject.UniqueName
            Get

                Dim zRetValue As String = String.Empty

                Dim zProperty As OlapProperty = OlapProperties("UniqueName")
                If zProperty Is Nothing = False Then
                    If zProperty.Value Is Nothing = False Then
                        zRetValue = CStr(zProperty.Value)
                    End If
                End If

                Return zRetValue


            End Get
            Set(ByVal Value As String)
                SetProperty("UniqueName", GetType(String), Value)
            End Set
        End Property

        ''' <summary>
        ''' A subclass that does not override this reports ObjectTypeEnum.BaseObject.
        ''' </summary>
        Public Overridable ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseObject.ObjectType
            Get
                Return ObjectTypeEnum.BaseObject
            End Get
        End Property

        ''' <summary>
        ''' Outside callers cannot change this value. It is written only through the protected
        ''' SetProperty, first in Initialize.
        ''' </summary>
        Public Overridable ReadOnly Property ObjectID() As String Implements IBaseObject.ObjectID
            Get
                Dim zRetValue As String = String.Empty

                Dim zProperty As OlapProperty = OlapProperties("ObjectID")

                If zProperty Is Nothing = False Then
                    If zProperty.Value Is Nothing = False Then
                        zRetValue = CStr(zProperty.Value)
                    End If
                End If

                Return zRetValue

            End Get
        End Property

        ''' <summary>
        ''' There is no setter, so the text comes only from a SetProperty call under "LongTooltip".
        ''' Until then this returns an empty string, and ShortTooltip below behaves the same way.
        ''' </summary>
        Public Overridable ReadOnly Property LongTooltip() As String Implements IBaseObject.LongTooltip
            Get
                Dim zRetValue As String = String.Empty

                Dim zProperty As OlapProperty = OlapProperties("LongTooltip")

                If zProperty Is Nothing = False Then
                    If zProperty.Value Is Nothing = False Then
                        zRetValue = CStr(zProperty.Value)
                    End If
                End If

                Return zRetValue

            End Get
        End Property

        Public Overridable ReadOnly Property ShortTooltip() As String Implements IBaseObject.ShortTooltip
            Get
                Dim zRetValue As String = String.Empty

                Dim zProperty As OlapProperty = OlapProperties("ShortTooltip")
                If zProperty Is Nothing = False Then
                    If zProperty.Value Is Nothing = False Then
                        zRetValue = CStr(zProperty.Value)
                    End If
                End If
                Return zRetValue

            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Empty in the base class, so calling it leaves both tooltips unchanged unless an override
        ''' writes them.
        ''' </summary>
        Public Overridable Sub SetToolTip() Implements IBaseObject.SetToolTip

        End Sub

        ''' <summary>
        ''' Only when the name is absent does this create the property, with MyType and an empty
        ''' string as its third argument. An existing property keeps its original type, and only its
        ''' Value changes. Example: SetProperty("Caption", GetType(String), "Sales") followed by
        ''' SetProperty("Caption", GetType(String), Nothing) leaves one entry whose value is
        ''' Nothing, and Caption then reads back as an empty string.
        ''' </summary>
        Protected Overridable Sub SetProperty(ByVal MyName As String, ByVal MyType As Type, ByVal MyValue As Object)
            Dim zProperty As OlapProperty = OlapProperties(MyName)
            If zProperty Is Nothing Then
                zProperty = New OlapProperty(MyName, MyType, String.Empty)
                OlapProperties.Add(zProperty)
            End If
            zProperty.Value = MyValue
        End Sub

        ''' <summary>
        ''' This is the same add-or-update as the overload above, except that a newly created
        ''' property is typed as Object. An existing property keeps whatever type it was created
        ''' with.
        ''' </summary>
        Protected Overridable Sub SetProperty(ByVal MyName As String, ByVal MyValue As Object)
            Dim zProperty As OlapProperty = OlapProperties(MyName)
            If zProperty Is Nothing Then
                zProperty = New OlapProperty(MyName, GetType(Object), String.Empty)
                OlapProperties.Add(zProperty)
            End If
            zProperty.Value = MyValue
        End Sub

#End Region

    End Class

End Namespace
