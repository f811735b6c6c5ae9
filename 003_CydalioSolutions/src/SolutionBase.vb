' Holds the identity and descriptive text that every solution item shares, and leaves validity,
' the owning SolutionClient and XML loading to each subclass. The ID is created on first read and
' then kept. The Name and Description getters turn a Nothing value into an empty string.
' Subclasses such as SolutionServer call InitialiseDocument from their constructors to fill these
' fields from an XML element.
Imports System.Xml
Public MustInherit Class SolutionBase

    Implements ISolutionBase

    ''' <summary>
    ''' This stays Nothing until ID is first read. A subclass that sets it first stops a new GUID
    ''' from being made.
    ''' </summary>
    Protected mvarID As String
    Protected mvarName As String
    Protected mvarDescription As String
    Public MustOverride ReadOnly Property IsValid() As Boolean Implements ISolutionBase.IsValid
    Public Sub New()
        mvarName = String.Empty
        mvarDescription = String.Empty
    End Sub

    Public ReadOnly Property ID() As String Implements ISolutionBase.ID

        Get

            ' The GUID is made once and cached, so every later read of ID returns the same value.
            If mvarID Is Nothing Then
                mvarID = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
            End If

            Return mvarID
        End Get

    End Property

    Public Overridable Property Name() As String Implements ISolutionBase.Name
        Get

            ' The setter stores Nothing as given, so this getter swaps in String.Empty and callers
            ' never receive Nothing.
            If Not String.IsNullOrEmpty(mvarName) Then
            Else
                mvarName = String.Empty
            End If

            Return mvarName
        End Get
        Set(ByVal Value As String)
            mvarName = Value
        End Set
    End Property
    Public Overridable Property Description() As String Implements ISolutionBase.Description
        Get
            ' This follows the same rule as Name, so Description is never Nothing when read.
            If Not String.IsNullOrEmpty(mvarDescription) Then
            Else
                mvarDescription = String.Empty
            End If

            Return mvarDescription
        End Get
        Set(ByVal Value As String)
            mvarDescription = Value
        End Set
    End Property

    Public MustOverride ReadOnly Property SolutionClient() As SolutionClient Implements ISolutionBase.SolutionClient
    Protected MustOverride Sub InitialiseDocument(ByVal MyItemRoot As XmlElement)

End Class
