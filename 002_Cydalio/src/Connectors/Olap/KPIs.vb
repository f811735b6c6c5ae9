' Holds the KPI objects of one Cube as a list that rejects duplicate names unless the caller says
' otherwise. Names are matched case-insensitively throughout: CheckingExistingItem tests for a
' name, and the string indexer fetches the first KPI with that name. Both Add overloads first call
' ExtractGroupLevelDepth on the incoming KPI, then append it or return the index of the existing
' match. The collection gets a generated ObjectID once, in the constructor.
Imports Cydalio.Common.Strings
Imports System
Imports System.Collections.Generic

Namespace Connectors.Olap

        Public Class KPIs
            Inherits List(Of KPI)
            Implements IBaseCollection
            Protected mvarObjectID As String
            Protected mvarShortTooltip As String

            'local variable to hold reference to parent object
            Private mvarCube As Cube

            Public Sub New(ByRef MyCube As Cube)
                mvarCube = MyCube
                ' The ID is generated only here, so ObjectID stays the same for the lifetime of
                ' the collection.
                mvarObjectID = GuidHelper.GetGUID(False, True)
                mvarShortTooltip = String.Empty
            End Sub

            Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
                Get
                    Return mvarObjectID
                End Get

            End Property

            Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
                Get
                    Return ObjectTypeEnum.KPIs
                End Get
            End Property
            Public ReadOnly Property LongTooltip() As String Implements IBaseCollection.LongTooltip
                Get
                    Return String.Empty
                End Get
            End Property
            Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
                Get
                    Return mvarShortTooltip
                End Get
            End Property

            Public Sub SetToolTip() Implements IBaseCollection.SetToolTip

            End Sub

            Public Overloads Function Add(ByVal MyCategory As KPI) As Integer
                Dim MyIndex As Integer

                ' This runs before the duplicate test, so it also runs on a KPI that is then
                ' turned away.
                MyCategory.ExtractGroupLevelDepth()
                ' Names are compared case-insensitively. When the name is already present the KPI
                ' is not inserted, and the index of the KPI already holding that name is returned.
                If Not CheckingExistingItem(MyCategory.Name) Then
                    ' Inserting at Count appends to the end, which is why the new index is Count -
                    ' 1.
                    Insert(Count, MyCategory)

                    MyIndex = Count - 1
                Else
                    ' The indexer returns the first case-insensitive match, and IndexOf then finds
                    ' that same object.
                    MyIndex = IndexOf(Item(MyCategory.Name))
                End If

                Return MyIndex
            End Function

            Public Overloads Function Add(ByVal MyCategory As KPI, ByVal MyCheck As Boolean) As Integer
                Dim MyIndex As Integer
                Dim MyChecked As Boolean

                MyCategory.ExtractGroupLevelDepth()
                ' When MyCheck is False, duplicates are allowed. For example, adding "Sales" and
                ' then "SALES" unchecked gives two entries, and Item("sales") then returns only
                ' the first, at index 0.
                If MyCheck Then
                    MyChecked = Not CheckingExistingItem(MyCategory.Name)

                    If Not MyChecked Then
                        MyIndex = IndexOf(Item(MyCategory.Name))
                    Else
                        Insert(Count, MyCategory)
                        MyIndex = Count - 1
                    End If
                Else
                    Insert(Count, MyCategory)
                    MyIndex = Count - 1
                End If

                Return MyIndex
            End Function

            ''' <summary>
            ''' Scans the list in order and stops at the first name equal after upper-casing. Both
            ''' Add overloads call it, so an override changes what counts as a duplicate.
            ''' </summary>
            Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
                Dim MyKPI As KPI
                Dim MyFlag As Boolean


                If Count > 0 Then
                    For Each MyKPI In Me
                        MyFlag = CStr(MyKPI.Name).ToUpper.Equals(CStr(Key).ToUpper)
                        If MyFlag Then
                            Return True
                        End If
                    Next

                    Return False
                Else
                    Return False
                End If
            End Function


            ''' <summary>
            ''' As the default property, kpis("Name") works, and the integer indexer of List remains
            ''' available. Returns Nothing for an empty list or an unknown name, so callers must
            ''' check the result.
            ''' </summary>
            Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Cydalio.Connectors.Olap.KPI
                Get
                    Dim obj As KPI
                    Dim MyKPI As KPI
                    Dim MyFlag As Boolean


                    If Count <= 0 Then
                        obj = Nothing
                        Return obj
                    End If


                    For Each MyKPI In Me
                        MyFlag = CStr(MyKPI.Name).ToUpper.Equals(CStr(Mykey).ToUpper)
                        If MyFlag Then
                            obj = MyKPI
                            Return obj
                        End If
                    Next

                    obj = Nothing
                    Return obj
                End Get
            End Property
        End Class
End Namespace
