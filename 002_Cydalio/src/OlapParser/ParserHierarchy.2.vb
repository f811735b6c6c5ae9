' Keeps a list of parser hierarchies keyed by unique name, compared without regard to case, plus a
' small wrapper around an OLAP level. Add keeps names unique, and lookups scan the list in a
' straight line. The list can be deep-copied whole or for a chosen set of names, and each copy
' comes from the hierarchy's own Clone. ParserLevel holds the level given to its constructor and
' reports that level's unique name.
Option Strict On
Option Explicit On

Imports Cydalio.Datastore
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Strings
Imports Cydalio.Datastore.CPDataset

Namespace OlapParser


#Region "ParserHierarchies"

    Public Class ParserHierarchies
        Inherits System.Collections.Generic.List(Of ParserHierarchy)

        ''' <summary>
        ''' Adding "[TIME]" when "[Time]" is already held leaves Count unchanged and returns the
        ''' index of the existing item. A new item goes at the end, so its index is Count - 1 after
        ''' the insert.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As ParserHierarchy) As Integer
            If Not Me.CheckingExistingItem(MyCategory.UniqueName) Then
                Call Me.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            Else
                ' The string indexer finds the stored item with the matching name, and IndexOf
                ' then gives its position in the list.
                Return Me.IndexOf(Me.Item(MyCategory.UniqueName))
            End If
        End Function
        ''' <summary>
        ''' Names are compared after ToUpper, and the loop stops at the first match. An empty list
        ''' gives False without scanning.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(Key As String) As Boolean
            Dim ReturnValue As Boolean = False
            If Me.Count <= 0 Then
                Return ReturnValue
            Else
                For Each X As ParserHierarchy In Me
                    ReturnValue = X.UniqueName.ToUpper.Equals(Key.ToUpper)
                    If ReturnValue = True Then
                        Exit For
                    End If
                Next
                Return ReturnValue
            End If
        End Function
        ''' <summary>
        ''' This overload of List's integer indexer takes a name instead. It returns the first item
        ''' whose name matches without regard to case, or Nothing when there is none or the list is
        ''' empty.
        ''' </summary>
        Default Public Overloads ReadOnly Property [Item](ByVal Mykey As String) As ParserHierarchy
            Get
                If Me.Count <= 0 Then
                    Return Nothing
                End If
                Dim AutoFound As Boolean
                For Each X As ParserHierarchy In Me
                    AutoFound = X.UniqueName.ToUpper.Equals(Mykey.ToUpper)
                    If AutoFound = True Then
                        Return X
                    End If
                Next
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Gives the same answer as CheckingExistingItem but returns straight from the loop, and
        ''' derived classes cannot override it.
        ''' </summary>
        Public Function IsItemPresent(ByVal Mykey As String) As Boolean
            If Me.Count <= 0 Then
                Return False
            End If
            Dim AutoFound As Boolean
            For Each X As ParserHierarchy In Me
                AutoFound = X.UniqueName.ToUpper.Equals(Mykey.ToUpper)
                If AutoFound = True Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Both flags are passed unchanged to each hierarchy's Clone. Copies go in through Add, so
        ''' the result keeps the unique-name rule.
        ''' </summary>
        Public Function Clone(Optional ByVal MyIncludefunctions As Boolean = True, _
            Optional ByVal MyIncludeMemberProperties As Boolean = True) As ParserHierarchies

            Dim ReturnValue As New ParserHierarchies
            If Me.Count <= 0 Then
                Return ReturnValue
            End If
            For Each X As ParserHierarchy In Me
                ReturnValue.Add(X.Clone(MyIncludefunctions, MyIncludeMemberProperties))
            Next
            Return ReturnValue
        End Function
        ''' <summary>
        ''' Only names found through the indexer are copied, in the order MyItems gives them, and
        ''' unknown names are skipped. Every copy includes functions and member properties.
        ''' </summary>
        Public Function Clone(ByVal MyItems As CPStrings) As ParserHierarchies
            Dim ReturnValue As New ParserHierarchies
            If MyItems Is Nothing OrElse MyItems.Count <= 0 Then
                Return ReturnValue
            End If
            Dim myItem As String
            Dim myParserItem As ParserHierarchy
            For Each myItem In MyItems
                myParserItem = Me.Item(myItem)
                If Not myParserItem Is Nothing Then
                    ReturnValue.Add(myParserItem.Clone(True, True))
                End If
            Next

            Return ReturnValue
        End Function
        ''' <summary>
        ''' Becomes True as soon as any hierarchy has at least one parser function.
        ''' </summary>
        Public ReadOnly Property IsFunctionDefined() As Boolean
            Get
                If Me.Count <= 0 Then
                    Return False
                End If
                For Each O As ParserHierarchy In Me
                    If O.ParserFunctions.Count > 0 Then
                        Return True
                    End If
                Next
                Return False
            End Get
        End Property
    End Class

#End Region

    Public Class ParserLevel

        Private mvarParserHierarchy As ParserHierarchy
        Private mvarLevel As Cydalio.Connectors.Olap.Level

        Public Sub New(ByRef MyLevel As Cydalio.Connectors.Olap.Level)
            Me.mvarLevel = MyLevel
        End Sub

        Public ReadOnly Property Level() As Cydalio.Connectors.Olap.Level
            Get
                Return mvarLevel
            End Get
        End Property

        Public ReadOnly Property ParserHierarchy() As ParserHierarchy
            Get
                Return Me.mvarParserHierarchy
            End Get
        End Property

        Public ReadOnly Property UniqueName() As String
            Get
                ' With no level held, an empty string is returned instead of reading from Nothing.
                If Me.mvarLevel Is Nothing Then
                    Return String.Empty
                End If
                Return Me.mvarLevel.UniqueName
            End Get
        End Property

    End Class

End Namespace
