' Holds one measure group of a solution cube: its ID, display name, description and a collection
' of SolutionMeasure items, read from an XML element named after the class. The parent cube is
' kept so the group can report that cube's SolutionClient, and each measure read is built with
' this group as its parent. Validity rests only on a non-empty name, so a group read from XML
' without a usable DisplayName is not valid.
Imports System.Xml
Imports Cydalio.OlapServer
Imports Cydalio.Common
Imports Cydalio.ReportingServices
Imports PowerPanels.Repositories

Public Class SolutionMeasureGroup
    Inherits SolutionBase

    ''' <summary>
    ''' The owning cube, stored by every constructor; SolutionClient is taken from it.
    ''' </summary>
    Private mvarSolutionCube As SolutionCube
    ''' <summary>
    ''' Created on first read of SolutionMeasures, so it stays Nothing until then.
    ''' </summary>
    Private mvarSolutionMeasures As SolutionMeasures

    ''' <summary>
    ''' The other constructors chain here first, so the parent is stored before the XML is parsed or
    ''' the name is set.
    ''' </summary>
    Public Sub New(ByRef MySolutionCube As SolutionCube)
        mvarSolutionCube = MySolutionCube
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionCube, ByVal MyItemRoot As System.Xml.XmlElement)
        Me.New(MyParent)
        InitialiseDocument(MyItemRoot)
    End Sub

    ''' <summary>
    ''' A new item of the given name.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionCube, ByVal MyName As String)
        Me.New(MyParent)
        mvarName = MyName
    End Sub

    Public ReadOnly Property SolutionMeasures As SolutionMeasures
        Get
            If mvarSolutionMeasures Is Nothing Then
                mvarSolutionMeasures = New SolutionMeasures
            End If
            Return mvarSolutionMeasures
        End Get
    End Property

    Public Overrides ReadOnly Property IsValid As Boolean
        Get
            ' mvarName comes from the DisplayName child or from the name constructor, so an item
            ' given neither is not valid.
            Return Not String.IsNullOrEmpty(mvarName)
        End Get
    End Property

    Public Overrides ReadOnly Property SolutionClient As SolutionClient
        Get
            Return mvarSolutionCube.SolutionClient
        End Get
    End Property

    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As System.Xml.XmlElement)
        ' Any exception raised while parsing is caught and ignored, so the item keeps whatever
        ' fields were read before it.
        Try
            If (MyItemRoot Is Nothing) Then Exit Sub
            ' Only an element named exactly SolutionMeasureGroup is read; any other root leaves
            ' the item unchanged.
            If Not (MyItemRoot.Name.Equals(GetType(SolutionMeasureGroup).Name)) Then Exit Sub
            If MyItemRoot.ChildNodes.Count <= 0 Then Exit Sub
            Dim MyNode As XmlElement
            Dim MySolutionMeasure As SolutionMeasure
            Dim MySubNode As XmlElement, MyKey As String

            ' Children that are not elements, such as comments or whitespace, are skipped.
            For Each MyNode In MyItemRoot.ChildNodes.OfType(Of XmlElement)()
                MyKey = MyNode.Name
                If (MyKey = "ID") Then
                    ' ID, DisplayName and Description must each hold a CDATA section as their
                    ' first child; otherwise the whole parse ends here, so later siblings are not
                    ' read. For example, a DisplayName holding plain text "Sales" stops parsing,
                    ' leaving the name empty and IsValid False.
                    If (MyNode.ChildNodes Is Nothing) Then Exit Sub
                    If MyNode.ChildNodes.Count <= 0 Then Exit Sub
                    If Not MyNode.ChildNodes.Item(0).GetType Is GetType(XmlCDataSection) Then Exit Sub
                    mvarID = CType(MyNode.ChildNodes.Item(0), XmlCDataSection).Value
                ElseIf (MyKey = "DisplayName") Then
                    If (MyNode.ChildNodes Is Nothing) Then Exit Sub
                    If MyNode.ChildNodes.Count <= 0 Then Exit Sub
                    If Not MyNode.ChildNodes.Item(0).GetType Is GetType(XmlCDataSection) Then Exit Sub
                    mvarName = CType(MyNode.ChildNodes.Item(0), XmlCDataSection).Value
                ElseIf (MyKey = "Description") Then
                    If (MyNode.ChildNodes Is Nothing) Then Exit Sub
                    If MyNode.ChildNodes.Count <= 0 Then Exit Sub
                    If Not MyNode.ChildNodes.Item(0).GetType Is GetType(XmlCDataSection) Then Exit Sub
                    mvarDescription = CType(MyNode.ChildNodes.Item(0), XmlCDataSection).Value
                ElseIf (MyKey = GetType(SolutionMeasures).Name) Then
                    ' An empty SolutionMeasures element is only skipped, so parsing goes on with
                    ' the next sibling.
                    If (MyNode.ChildNodes Is Nothing) Then Continue For
                    If MyNode.ChildNodes.Count <= 0 Then Continue For
                    For Each MySubNode In MyNode.ChildNodes.OfType(Of XmlElement)()
                        If (MySubNode.Name.Equals(GetType(SolutionMeasure).Name)) Then
                            ' Each measure is read with this group as its parent, and only those
                            ' reporting IsValid are kept.
                            MySolutionMeasure = New SolutionMeasure(Me, MySubNode)
                            ' The first valid measure is what makes the SolutionMeasures getter
                            ' create the collection.
                            If (MySolutionMeasure.IsValid) Then Me.SolutionMeasures.Add(MySolutionMeasure)
                        End If
                    Next
                End If
            Next
        Catch ex As System.Exception

        End Try
    End Sub

End Class
