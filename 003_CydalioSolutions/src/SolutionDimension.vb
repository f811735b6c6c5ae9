' Represents a dimension that belongs to a SolutionCube and is built either from a name or from a
' SolutionDimension XML element. The client, server and database properties are not stored here;
' they are read through the owning cube. When built from XML, InitialiseDocument takes the name
' from a DisplayName CDATA child. It also builds a SolutionHierarchy for each valid child of a
' SolutionHierarchies element and adds it to a collection that is created lazily.
Imports System.Xml
Imports Cydalio.Common
Public Class SolutionDimension
    Inherits SolutionBase
    Private mvarSolutionCube As SolutionCube
    Sub New(ByRef MySolutionCube As SolutionCube)
        mvarSolutionCube = MySolutionCube
    End Sub

    ''' <summary>
    ''' The item read from its element of SolutionObjects.Cydalio.
    ''' </summary>
    Public Sub New(ByRef MyParent As SolutionCube, ByVal MyItemRoot As System.Xml.XmlElement)
        ' The parent cube is set before parsing, so it is already in place when hierarchies are
        ' constructed with Me.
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
    Private mvarSolutionHierarchies As SolutionHierarchies
    Public ReadOnly Property SolutionHierarchies As SolutionHierarchies
        Get
            Dim blnBoolean As Boolean

            blnBoolean = (mvarSolutionHierarchies Is Nothing)

            ' The collection is created on first read, so this property never returns Nothing, and
            ' parsing can add to it directly.
            If blnBoolean Then mvarSolutionHierarchies = New SolutionHierarchies

            Return mvarSolutionHierarchies
        End Get
    End Property

    Public Overrides ReadOnly Property SolutionClient As SolutionClient
        Get
            Return mvarSolutionCube.SolutionClient
        End Get
    End Property

    Public ReadOnly Property SolutionServer As SolutionServer
        Get
            Return mvarSolutionCube.SolutionServer
        End Get
    End Property
    Public ReadOnly Property SolutionDatabase As SolutionDatabase
        Get
            Return mvarSolutionCube.SolutionDatabase
        End Get
    End Property
    Public ReadOnly Property SolutionCube As SolutionCube
        Get
            Return mvarSolutionCube
        End Get
    End Property


    Public Overrides ReadOnly Property IsValid As Boolean
        Get
            ' An item built from XML has a name only if a DisplayName CDATA child was read, so
            ' otherwise it is invalid.
            IsValid = Not String.IsNullOrEmpty(mvarName)
        End Get
    End Property

    Protected Overrides Sub InitialiseDocument(ByVal MyItemRoot As System.Xml.XmlElement)
        Try
            Dim xChildElement As XmlElement
            Dim xNextElement As XmlElement
            Dim cm As String
            Dim oSolutionHierarchy As SolutionHierarchy
            ' The Do loop makes a single pass and uses Exit Do as an early exit; the Exit Do at
            ' the end stops it from repeating.
            Do
                If MyItemRoot Is Nothing Then
                    Exit Do
                End If
                ' The element name must equal "SolutionDimension" exactly, including case.
                If Not MyItemRoot.Name.Equals(GetType(SolutionDimension).Name) Then
                    Exit Do
                End If

                If MyItemRoot.ChildNodes.Count <= 0 Then
                    Exit Do
                End If

                For Each xChildElement In MyItemRoot.ChildNodes.OfType(Of XmlElement)()
                    cm = xChildElement.Name
                    If cm = "DisplayName" Then
                        ' Any problem in DisplayName uses Exit Do rather than Continue For, so it
                        ' stops all parsing, including any SolutionHierarchies element that comes
                        ' after it.
                        If xChildElement.ChildNodes Is Nothing Then
                            Exit Do
                        End If

                        If xChildElement.ChildNodes.Count <= 0 Then
                            Exit Do
                        End If


                        ' Only the first child is checked. For example, if DisplayName holds plain
                        ' text instead of CDATA, the name stays unset and IsValid is False.
                        If xChildElement.ChildNodes(0).GetType IsNot GetType(XmlCDataSection) Then
                            Exit Do
                        End If

                        mvarName = CType(xChildElement.ChildNodes(0), XmlCDataSection).Value


                    ElseIf cm = GetType(SolutionHierarchies).Name Then

                        If xChildElement.ChildNodes Is Nothing Then
                            ' These checks skip only this element and move on to its next sibling.
                            Continue For
                        End If

                        If xChildElement.ChildNodes.Count <= 0 Then
                            Continue For
                        End If

                        For Each xNextElement In xChildElement.ChildNodes.OfType(Of XmlElement)()
                            ' Inside the inner loop, Continue For skips just this child; children
                            ' with any other name are ignored.
                            If Not xNextElement.Name.Equals(GetType(SolutionHierarchy).Name) Then
                                Continue For
                            End If
                            oSolutionHierarchy = New SolutionHierarchy(Me, xNextElement)
                            ' A hierarchy that reports itself invalid is dropped rather than
                            ' added.
                            If Not oSolutionHierarchy.IsValid Then
                                Continue For
                            End If
                            Me.SolutionHierarchies.Add(oSolutionHierarchy)

                        Next


                    End If
                Next

                Exit Do
            Loop
        Catch ex As Exception


        End Try
    End Sub
End Class
