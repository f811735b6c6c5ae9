' Groups the named sets of one cube under a single kind (the NamedSetGroupEnum value) and passes
' every create, edit, remove and list request to the cube's server through
' Server.OnSolutionObjects. The group holds only its cube, its kind and a lazily created NamedSets
' collection. Server and Database are read through the cube on each access. Reading NamedSets with
' a refresh clears the local collection before any server call is made for it.
Imports Cydalio.Common


Namespace Connectors.Olap

    Public Class NamedSetGroup

        Inherits BaseObject


        Implements INamedSetGroup


#Region "Construcvtors and destructors"

        ''' <summary>
        ''' Cube and kind are fixed here and cannot be changed later, so a Nothing cube makes Server
        ''' and Database fail with a null reference when they are read.
        ''' </summary>
        Public Sub New(ByRef MyCube As Cube, ByVal MyType As NamedSetGroupEnum)
            mvarCube = MyCube
            mvarType = MyType
        End Sub

#End Region

#Region "Private Variables"

        Private mvarCube As Cube
        Private mvarType As NamedSetGroupEnum
        ''' <summary>
        ''' Left as Nothing until the NamedSets property is first read.
        ''' </summary>
        Private mvarNamedSets As NamedSets

#End Region

#Region "Properties"

        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.NamedSetGroup
            End Get
        End Property


        Public ReadOnly Property Type() As NamedSetGroupEnum
            Get
                Return mvarType
            End Get
        End Property


        ''' <summary>
        ''' Without MyRefresh the collection comes back as it is, possibly empty. With MyRefresh it
        ''' is cleared, and only the NamedSets kind then sends a List request for this group to the
        ''' server.
        ''' </summary>
        Public ReadOnly Property NamedSets(Optional ByVal MyRefresh As Boolean = False) _
            As NamedSets

            Get

                If mvarNamedSets Is Nothing Then
                    mvarNamedSets = New NamedSets()
                End If

                ' If only references are required you can avoid some calculation
                If MyRefresh = False Then
                    Return mvarNamedSets
                End If

                ' clear the object
                Select Case Me.Type
                    Case NamedSetGroupEnum.NamedSets
                        mvarNamedSets.Clear()
                        Server.OnSolutionObjects(SolutionObjectsEnum.List, Me)
                    Case NamedSetGroupEnum.Session
                        mvarNamedSets.Clear()
                    ' Any other group kind returns the collection untouched, not even cleared.
                    Case Else
                End Select

                ' Return result
                Return mvarNamedSets

            End Get

        End Property

        Public Overloads ReadOnly Property Server() As Server
            Get
                Return Cube.Server
            End Get
        End Property


        Public Overloads ReadOnly Property Database() As Database
            Get
                Return Cube.Database
            End Get
        End Property


        Public Overloads ReadOnly Property Cube() As Cube
            Get
                Return mvarCube
            End Get
        End Property

#End Region

#Region "Public methods"

        ''' <summary>
        ''' Returns True unconditionally and leaves mvarNamedSets as it is, so callers read
        ''' NamedSets(True) to see the collection after the change.
        ''' </summary>
        Public Overloads Function RemoveNamedSet(ByRef MyMember As NamedSet) As Boolean Implements INamedSetGroup.RemoveNamedSet
            Server.OnSolutionObjects(SolutionObjectsEnum.Remove, MyMember)
            Return True
        End Function  ' RemoveNamedSet


        Public Overloads Function EditNamedSet(ByRef MyMember As NamedSet) As Boolean Implements INamedSetGroup.EditNamedSet
            Server.OnSolutionObjects(SolutionObjectsEnum.Edit, MyMember)
            Return True
        End Function  ' EditNamedSet


        ''' <summary>
        ''' Unlike RemoveNamedSet and EditNamedSet, the set is taken ByVal. The result is likewise
        ''' always True.
        ''' </summary>
        Public Overloads Function [CreateNamedSet](ByVal MyMember As NamedSet) As Boolean Implements INamedSetGroup.CreateNamedSet
            Server.OnSolutionObjects(SolutionObjectsEnum.Create, MyMember)
            Return True
        End Function  ' CreateNamedSet

#End Region

#Region "Private methods"

#End Region

    End Class

End Namespace
