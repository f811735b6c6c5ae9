' Holds one calculated measure of a solution (name, expression, format string, solve order and
' scope) and turns it into an OLAP measure. It is built either from an XML element, which the
' element constructor parses through InitialiseDocument after storing the parent, or from a bare
' name that leaves the other values empty. IsValid asks only for a name and an expression.
' GetCalculatedMeasure copies the stored values onto a new Measure under a given measure group.
' SolutionClient is read through the owning measure group.
Imports Cydalio.Connectors.Olap

Public Class SolutionMeasure
    Inherits SolutionBase
#Region " Private Variables "
    ''' <summary>
    ''' SolutionClient reads through this owner, so the parent given to a constructor must not be
    ''' Nothing when that property is used.
    ''' </summary>
    Private mvarSolutionMeasureGroup As SolutionMeasureGroup
    Private mvarExpression As String
    Private mvarFormatString As String
    ''' <summary>
    ''' Kept as the text read and never parsed; GetCalculatedMeasure does not copy it onto the
    ''' measure.
    ''' </summary>
    Private mvarSolveOrder As String
    ''' <summary>
    ''' Keeps the enum's default value unless a Scope element matches one of the three names.
    ''' </summary>
    Private mvarScope As MeasureScopeEnum
#End Region
#Region " Constructors "
    Public Sub New(ByRef MyParent As SolutionMeasureGroup)
        mvarSolutionMeasureGroup = MyParent
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionMeasureGroup, ByVal MyItemRoot As System.Xml.XmlElement)
        ' Chaining first stores the parent, so it is already set when parsing runs.
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    ''' <summary>
    ''' A new item of the given name.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionMeasureGroup, ByVal MyName As String)
        Me.New(MyParent)
        mvarName = MyName
    End Sub
#End Region

#Region " Overridden Properties "
    Public Overrides ReadOnly Property IsValid As Boolean
        Get
            ' A measure made from a name alone stays invalid until Expression is given a non-empty
            ' value.
            If Not String.IsNullOrEmpty(mvarName) AndAlso _
                    Not String.IsNullOrEmpty(mvarExpression) Then
                Return True
            End If

            Return False
        End Get
    End Property
#End Region

#Region " Protected Methods "
    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As System.Xml.XmlElement)
        ' Any exception ends parsing without a report, keeping the fields read before it.
        Try
            Dim currentNode As System.Xml.XmlElement
            Dim propertyName As String
            Dim propertyValue As String
            Dim scopeValue As String
            ' Nothing is read unless the root is named exactly like this class and has children.
            If MyItemRoot Is Nothing Then Exit Sub
            If MyItemRoot.Name.Equals(GetType(SolutionMeasure).Name) = False Then Exit Sub
            If MyItemRoot.ChildNodes.Count <= 0 Then Exit Sub
            ' Children that are not elements, such as comments or text nodes, are skipped.
            For Each currentNode In MyItemRoot.ChildNodes.OfType(Of System.Xml.XmlElement)()
                propertyName = currentNode.Name
                ' For ID, DisplayName and Expression, a missing or non-CDATA first child ends the
                ' whole parse, so later elements are never read; for example, <ID>7</ID> as plain
                ' text leaves name and expression unset. The optional elements below just skip
                ' themselves instead.
                If propertyName = "ID" Then
                    If currentNode.ChildNodes Is Nothing Then Exit Sub
                    If currentNode.ChildNodes.Count <= 0 Then Exit Sub
                    If currentNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection) = False Then Exit Sub
                    mvarID = CType(currentNode.ChildNodes(0), System.Xml.XmlCDataSection).Value
                ElseIf propertyName = "DisplayName" Then
                    If currentNode.ChildNodes Is Nothing Then Exit Sub
                    If currentNode.ChildNodes.Count <= 0 Then Exit Sub
                    If currentNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection) = False Then Exit Sub
                    mvarName = CType(currentNode.ChildNodes(0), System.Xml.XmlCDataSection).Value
                ElseIf propertyName = "Expression" Then
                    If currentNode.ChildNodes Is Nothing Then Exit Sub
                    If currentNode.ChildNodes.Count <= 0 Then Exit Sub
                    If currentNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection) = False Then Exit Sub
                    mvarExpression = CType(currentNode.ChildNodes(0), System.Xml.XmlCDataSection).Value
                ElseIf propertyName = "FORMAT_STRING" Then
                    If currentNode.ChildNodes IsNot Nothing Then
                        If currentNode.ChildNodes.Count > 0 Then
                            If currentNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection) Then
                                mvarFormatString = CType(currentNode.ChildNodes(0), System.Xml.XmlCDataSection).Value
                            End If
                        End If
                    End If
                ElseIf propertyName = "SOLVE_ORDER" Then
                    If currentNode.ChildNodes IsNot Nothing Then
                        If currentNode.ChildNodes.Count > 0 Then
                            If currentNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection) Then
                                mvarSolveOrder = CType(currentNode.ChildNodes(0), System.Xml.XmlCDataSection).Value
                            End If
                        End If
                    End If
                ElseIf propertyName = "Scope" Then
                    If currentNode.ChildNodes IsNot Nothing Then
                        If currentNode.ChildNodes.Count > 0 Then
                            If currentNode.ChildNodes(0).GetType Is GetType(System.Xml.XmlCDataSection) Then
                                propertyValue = CType(currentNode.ChildNodes(0), System.Xml.XmlCDataSection).Value
                                If Not String.IsNullOrEmpty(propertyValue) Then
                                    ' Compared in upper case, so "server" and "SERVER" both
                                    ' match; an unknown value leaves the scope unchanged.
                                    scopeValue = propertyValue.ToUpper
                                    ' For example, "userdefined" becomes "USERDEFINED", which
                                    ' equals UserDefined.ToString.ToUpper and selects that member.
                                    If scopeValue = MeasureScopeEnum.Server.ToString.ToUpper Then
                                        mvarScope = MeasureScopeEnum.Server
                                    ElseIf scopeValue = MeasureScopeEnum.UserDefined.ToString.ToUpper Then
                                        mvarScope = MeasureScopeEnum.UserDefined
                                    ElseIf scopeValue = MeasureScopeEnum.Undefined.ToString.ToUpper Then
                                        mvarScope = MeasureScopeEnum.Undefined
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next currentNode
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region " Public Methods "
    Public Overloads Function GetCalculatedMeasure(ByRef MyH As MeasureGroup) As Measure
        Dim varReturn As Measure

        ' Always created with UserDefined scope, whatever Scope holds.
        Dim varNewMeasure As New Measure(MyH, MeasureScopeEnum.UserDefined)
        varNewMeasure.Name = Me.Name
        ' For example, a hierarchy unique name of [Measures] and a name of Margin give
        ' [Measures].[Margin].
        varNewMeasure.UniqueName = String.Concat(MyH.Level.Hierarchy.UniqueName, ".[", varNewMeasure.Name, "]")
        varNewMeasure.Caption = varNewMeasure.Name
        varNewMeasure.OlapProperties.SetProperty("IsDefaultMember", GetType(Boolean), False)
        ' Expression and FormatString return an empty string rather than Nothing, so these
        ' properties always receive a string; SolveOrder is not carried over.
        varNewMeasure.OlapProperties.SetProperty("Expression", GetType(String), Me.Expression)
        varNewMeasure.OlapProperties.SetProperty("DisplayFolder", GetType(String), String.Empty)
        varNewMeasure.OlapProperties.SetProperty("FormatString", GetType(String), Me.FormatString)
        varReturn = varNewMeasure
        Return (varReturn)
    End Function
#End Region

#Region " Public Properties "
    Public Overrides ReadOnly Property SolutionClient As Cydalio.Solutions.SolutionClient
        Get
            Return Me.mvarSolutionMeasureGroup.SolutionClient
        End Get
    End Property
    Public Property FormatString As String
        Get
            ' Nothing and an empty value both read as String.Empty.
            If String.IsNullOrEmpty(mvarFormatString) Then Return String.Empty
            Return mvarFormatString
        End Get
        Set(ByVal value As String)
            mvarFormatString = value
        End Set
    End Property
    Public Property Expression As String
        Get
            If String.IsNullOrEmpty(mvarExpression) Then Return String.Empty
            Return mvarExpression
        End Get
        Set(ByVal value As String)
            mvarExpression = value
        End Set
    End Property
    ''' <summary>
    ''' Only InitialiseDocument sets this; there is no setter.
    ''' </summary>
    Public ReadOnly Property Scope As MeasureScopeEnum
        Get
            Return mvarScope
        End Get
    End Property
    Public Property SolveOrder As String
        Get
            ' Unlike Expression and FormatString, this can return Nothing when no SOLVE_ORDER
            ' element was read.
            Return mvarSolveOrder
        End Get
        Set(ByVal value As String)
            mvarSolveOrder = value
        End Set
    End Property

#End Region

End Class
