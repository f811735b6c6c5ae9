' Keeps a list of PivotGraph objects that can be looked up by name, ignoring case. Add puts a
' graph at the end unless one with the same name is already there. Item and CheckingExistingItem
' both search the list from the start and stop at the first name that matches.
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Chart
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports System.Data
Imports C1.Win.C1SuperTooltip

Namespace Win.OLAP

    Public Class PivotGraphs
        Inherits List(Of PivotGraph)
        ''' <summary>
        ''' Gives back the position of the graph in the list. For example, if "Sales" is at position
        ''' 0, adding "SALES" gives back 0 and the list does not grow.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As PivotGraph) As Integer

            Dim Result As Integer
            Dim vCheckExist As Boolean

            vCheckExist = Not Me.CheckingExistingItem(MyCategory.Name)

            If vCheckExist Then
                ' Inserting at Count puts the graph at the end, so Count - 1 is its position.
                Me.Insert(Me.Count, MyCategory)
                Result = Me.Count - 1
            Else
                ' Item finds the first graph with a matching name, and IndexOf gives back where
                ' that graph sits.
                Result = Me.IndexOf(Me.Item(MyCategory.Name))

            End If

            Return Result

        End Function

        ''' <summary>
        ''' When MyCheck is False the name check is skipped, so two graphs can share a name. A later
        ''' search by name then finds only the first of them.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As PivotGraph, ByVal MyCheck As Boolean) As Integer

            Dim Result As Integer
            Dim vCheck As Boolean
            Dim vCheckExist As Boolean

            vCheck = MyCheck

            If vCheck Then
                vCheckExist = Not Me.CheckingExistingItem(MyCategory.Name)

                If vCheckExist Then
                    Me.Insert(Me.Count, MyCategory)
                    Result = Me.Count - 1
                Else
                    Result = Me.IndexOf(Me.Item(MyCategory.Name))
                End If
            Else
                Me.Insert(Me.Count, MyCategory)
                Result = Me.Count - 1
            End If

            Return Result

        End Function

        ''' <summary>
        ''' Compares each name in upper case and gives back the first match. It gives back Nothing
        ''' when the list is empty or no name matches.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal Mykey As String) As PivotGraph
            Get
                Dim vMyCategories As PivotGraphs
                vMyCategories = Me
                Dim Result As PivotGraph = Nothing


                Dim Check As Boolean = False
                Dim MyObject As PivotGraph
                If Me.Count > 0 Then


                    For Each MyObject In vMyCategories

                        If MyObject.Name.ToUpper.Equals(Mykey.ToUpper) Then
                            Result = MyObject
                            Exit For
                        End If
                    Next
                End If

                Return Result

            End Get

        End Property

        ''' <summary>
        ''' Does the same scan as Item but only tells whether a match exists.
        ''' </summary>
        Public Function CheckingExistingItem(ByVal Key As String) As Boolean

            Dim Check As Boolean = False
            If Me.Count > 0 Then


                For Each MyObject As PivotGraph In Me
                    If MyObject.Name.ToUpper.Equals(Key.ToUpper) Then
                        Check = True
                        Exit For
                    End If
                Next
            Else : Check = False
            End If

            Return Check

        End Function


    End Class



End Namespace
