' Keeps a named set expression that belongs to a SolutionHierarchy and turns it into a
' CalculatedSet. The set is either read from a SolutionSet XML element or created empty with just
' a name. It gets its SolutionClient from the parent hierarchy. IsValid reports whether both a
' name and an expression are present.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors
Imports Cydalio.Common
Imports System.Xml

Public Class SolutionSet
    Inherits SolutionBase


    Dim mvarSolutionHierarchy As SolutionHierarchy
    Dim mvarExpression As String

    ''' <summary>
    ''' Only stores the parent; SolutionClient is read through it, so a Nothing parent fails when
    ''' SolutionClient is used.
    ''' </summary>
    Sub New(ByRef MySolutionMeasureGroup As SolutionHierarchy)
        MyBase.New()
        mvarSolutionHierarchy = MySolutionMeasureGroup
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionHierarchy, ByVal MyItemRoot As System.Xml.XmlElement)
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    ''' <summary>
    ''' A new item of the given name.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionHierarchy, ByVal MyName As String)
        Me.New(MyParent)
        mvarName = MyName
    End Sub

    Property Expression As String
        Get
            ' Callers get String.Empty rather than Nothing when no expression has been read or
            ' set.
            If String.IsNullOrEmpty(mvarExpression) Then
                Return String.Empty
            Else
                Return mvarExpression
            End If
        End Get
        Set(value As String)
            mvarExpression = value
        End Set
    End Property
    ''' <summary>
    ''' Reads the fields directly, so a set built from a name alone stays invalid until Expression
    ''' is assigned.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid As Boolean
        Get
            If Not String.IsNullOrEmpty(mvarName) AndAlso _
               Not String.IsNullOrEmpty(mvarExpression) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public Overrides ReadOnly Property SolutionClient As SolutionClient
        Get
            Return mvarSolutionHierarchy.SolutionClient
        End Get
    End Property
    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As XmlElement)
        ' Any exception is swallowed, leaving whatever fields were already filled.
        Try
            If MyItemRoot Is Nothing Then Return

            ' The element's name must match this class's name, "SolutionSet", or nothing is read.
            If MyItemRoot.Name.Equals(GetType(SolutionSet).Name) = False Then Return
            If MyItemRoot.ChildNodes.Count <= 0 Then Return

            For Each MyElement As XmlElement In MyItemRoot.ChildNodes.OfType(Of XmlElement)()
                Select Case MyElement.Name
                    Case "ID"
                        ' Each value must be the element's first child as a CDATA section;
                        ' otherwise the whole read ends, so sibling elements after it stay unread
                        ' while earlier ones are kept.
                        If MyElement.ChildNodes Is Nothing Then Return
                        If MyElement.ChildNodes.Count <= 0 Then Return
                        If Not MyElement.ChildNodes(0).GetType() Is GetType(XmlCDataSection) Then Return
                        mvarID = CType(MyElement.ChildNodes(0), XmlCDataSection).Value
                    Case "DisplayName"
                        If MyElement.ChildNodes Is Nothing Then Return
                        If MyElement.ChildNodes.Count <= 0 Then Return
                        If Not MyElement.ChildNodes(0).GetType() Is GetType(XmlCDataSection) Then Return
                        mvarName = CType(MyElement.ChildNodes(0), XmlCDataSection).Value
                    Case "Description"
                        If MyElement.ChildNodes Is Nothing Then Return
                        If MyElement.ChildNodes.Count <= 0 Then Return
                        If Not MyElement.ChildNodes(0).GetType() Is GetType(XmlCDataSection) Then Return
                        mvarDescription = CType(MyElement.ChildNodes(0), XmlCDataSection).Value
                    Case "Expression"
                        If MyElement.ChildNodes Is Nothing Then Return
                        If MyElement.ChildNodes.Count <= 0 Then Return
                        If Not MyElement.ChildNodes(0).GetType() Is GetType(XmlCDataSection) Then Return
                        mvarExpression = CType(MyElement.ChildNodes(0), XmlCDataSection).Value
                End Select
            Next

        Catch exc As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the name and the empty-safe expression onto a new CalculatedSet for the given
    ''' hierarchy.
    ''' </summary>
    Public Function GetCalculatedSet(ByRef MyH As Hierarchy) As CalculatedSet
        Dim MyCalculatedSet As CalculatedSet

        MyCalculatedSet = New CalculatedSet(MyH)
        MyCalculatedSet.Name = Me.Name
        MyCalculatedSet.Expression = Me.Expression
        ' The unique name wraps the name in brackets, for example "Top Sellers" becomes "[Top
        ' Sellers]".
        MyCalculatedSet.UniqueName = "[" & MyCalculatedSet.Name & "]"

        Return MyCalculatedSet
    End Function

End Class
