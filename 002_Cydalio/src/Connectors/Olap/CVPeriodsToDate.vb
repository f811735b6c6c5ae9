' Builds MDX PeriodsToDate text from a level and a member. When the object is made from a range
' member that has an end member, it builds two such expressions joined by a comma. Instances come
' from the constructors or from CreateInstance, which reads the level's unique name from a "Level"
' child element and resolves it through the member's cube. CVPeriodsToDates holds these objects
' and treats items whose level unique names match, ignoring case, as duplicates. The level must be
' set before GetSingleMDX, Hierarchy or the collection lookups are used, because each of them
' reads it.
Option Strict On

Imports Cydalio.Connectors.Olap
Namespace Connectors.Olap
    Partial Public Class CVPeriodsToDate
        Inherits BaseObject
        ''' <summary>
        ''' Stays Nothing after CreateInstance unless a non-empty "Level" child element is found.
        ''' </summary>
        Private mvarLevel As Level
        Private mvarStartMember As Member
        ''' <summary>
        ''' Set only by the range constructor; when it is not Nothing, GetSingleMDX adds a second
        ''' expression.
        ''' </summary>
        Private mvarEndMember As Member

        ''' <summary>
        ''' Passes the range's start member to the single-member constructor, then stores the
        ''' range's end member.
        ''' </summary>
        Public Sub New(ByVal MyMember As CVRangeMember, ByVal MyLevel As Level)
            Me.New(MyMember.StartMember, MyLevel)
            mvarEndMember = MyMember.EndMember
        End Sub

        Public Sub New(ByVal MyMember As Member, ByVal MyLevel As Level)
            mvarStartMember = MyMember
            mvarLevel = MyLevel
        End Sub
        ''' <summary>
        ''' Returns Nothing when the node has no children. Otherwise it creates an object with no
        ''' level, and each non-empty "Level" child overwrites the level, so the last one wins.
        ''' Children with any other name are ignored.
        ''' </summary>
        Public Overloads Shared Function CreateInstance(ByVal MyParentNode As System.Xml.XmlNode, ByRef MyMember As CVRangeMember) As CVPeriodsToDate
            Dim myNewPeriodsToDate As CVPeriodsToDate = Nothing
            If MyParentNode.ChildNodes IsNot Nothing AndAlso MyParentNode.ChildNodes.Count > 0 Then
                myNewPeriodsToDate = New CVPeriodsToDate(MyMember, Nothing)
                For Each tempNode As System.Xml.XmlNode In MyParentNode.ChildNodes
                    Select Case tempNode.Name
                        Case "Level"
                            If Not String.IsNullOrEmpty(tempNode.InnerText) Then
                                myNewPeriodsToDate.Level = MyMember.Hierarchy.Cube.LevelFromUniqueName(tempNode.InnerText)
                            End If
                    End Select
                Next
            End If
            Return myNewPeriodsToDate
        End Function
        ''' <summary>
        ''' Works like the range overload but takes a single member, so the result never has an end
        ''' member.
        ''' </summary>
        Public Overloads Shared Function CreateInstance(ByVal MyParentNode As System.Xml.XmlNode, ByRef MyMember As Member) As CVPeriodsToDate
            Dim myNewPeriodsToDate As CVPeriodsToDate = Nothing
            If MyParentNode.ChildNodes IsNot Nothing AndAlso MyParentNode.ChildNodes.Count > 0 Then
                myNewPeriodsToDate = New CVPeriodsToDate(MyMember, Nothing)
                For Each tempNode As System.Xml.XmlNode In MyParentNode.ChildNodes
                    Select Case tempNode.Name
                        Case "Level"
                            If Not String.IsNullOrEmpty(tempNode.InnerText) Then
                                myNewPeriodsToDate.Level = MyMember.Hierarchy.Cube.LevelFromUniqueName(tempNode.InnerText)
                            End If
                    End Select
                Next
            End If
            Return myNewPeriodsToDate
        End Function
        Public Function GetSingleMDX() As String
            Dim myResult As String = Nothing
            '
            Dim strMDX() As String
            Dim blnCVParameters As Boolean
            '
            myResult = ""
            ' New String(5) gives six slots, 0 through 5; slot 0 carries the text built so far, so
            ' Concat appends to it.
            strMDX = New String(5) {}
            '
            strMDX(0) = myResult
            strMDX(1) = "PeriodsToDate ("
            strMDX(2) = CStr(mvarLevel.UniqueName)
            strMDX(3) = " , "
            strMDX(4) = CStr(mvarStartMember.UniqueName)
            strMDX(5) = " )"
            ' With level "[L]" and start member "[A]" the result is "PeriodsToDate ([L] , [A] )".
            myResult = String.Concat(strMDX)
            '
            blnCVParameters = mvarEndMember IsNot Nothing
            ' If the range has end member "[B]", the text above is followed by a line break, " ,
            ' ", another line break and "PeriodsToDate ([L] , [B] )".
            If blnCVParameters = True Then
                myResult = String.Concat(myResult, vbCrLf & " , " & vbCrLf)
                strMDX = New String(5) {}
                strMDX(0) = myResult
                strMDX(1) = "PeriodsToDate ("
                strMDX(2) = CStr(mvarLevel.UniqueName)
                strMDX(3) = " , "
                strMDX(4) = CStr(mvarEndMember.UniqueName)
                strMDX(5) = " )"
                myResult = String.Concat(strMDX)
            End If
            '
            Return myResult
            '
        End Function
        Public Property Level() As Level
            Get
                Return mvarLevel
            End Get
            Set(ByVal value As Level)
                mvarLevel = value
            End Set
        End Property
        ''' <summary>
        ''' Comes from the level, not from the member, so it needs a level to have been set.
        ''' </summary>
        Public ReadOnly Property Hierarchy() As Hierarchy
            Get
                Return mvarLevel.Hierarchy
            End Get
        End Property
        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.CVPeriodsToDate
            End Get
        End Property
    End Class
    Public Class CVPeriodsToDates
        Inherits List(Of CVPeriodsToDate)
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Appends the item and returns its new index. If an item with the same level unique name
        ''' (ignoring case) is already present, nothing is inserted and that item's index is
        ''' returned instead.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As CVPeriodsToDate) As Integer
            Dim myResult As Integer
            '
            If Not Me.CheckingExistingItem(MyCategory) Then
                MyBase.Insert((Me.Count), MyCategory)
                myResult = (Me.Count - 1)
            Else
                ' The string indexer returns the first match, so this is the index of the earliest
                ' matching item.
                myResult = Me.IndexOf(Me.Item(MyCategory.Level.UniqueName))
            End If
            '
            Return myResult
            '
        End Function
        ''' <summary>
        ''' Scans in order comparing upper-cased level unique names; returns Nothing for an empty
        ''' list or when nothing matches.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As CVPeriodsToDate
            Get
                Dim myResult As CVPeriodsToDate = Nothing
                Dim myIndex As Integer
                Dim myPeriodsToDates As CVPeriodsToDate
                If Me.Count <= 0 Then
                    myResult = Nothing
                    Return myResult
                End If
                For myIndex = 0 To (Me.Count - 1)
                    ' An Integer argument binds to the base List indexer, not to this String
                    ' overload, so there is no recursion.
                    myPeriodsToDates = Me.Item(myIndex)
                    If myPeriodsToDates.Level.UniqueName.ToUpper.Equals(Mykey.ToUpper) Then
                        myResult = myPeriodsToDates
                        Return myResult
                    End If
                Next
                myResult = Nothing
                Return myResult
            End Get
        End Property
        ''' <summary>
        ''' Uses the same upper-cased comparison as the string indexer, so Add and Item agree on
        ''' what counts as a duplicate.
        ''' </summary>
        Private Function CheckingExistingItem(ByVal MyCategory As CVPeriodsToDate) As Boolean
            Dim myResult As Boolean
            Dim myIndex As Integer
            Dim myPeriodsToDates As CVPeriodsToDate
            If Me.Count <= 0 Then
                myResult = False
                Return myResult
            End If
            For myIndex = 0 To (Me.Count - 1)
                myPeriodsToDates = Me.Item(myIndex)
                If myPeriodsToDates.Level.UniqueName.ToUpper.Equals(MyCategory.Level.UniqueName.ToUpper) Then
                    myResult = True
                    Return myResult
                End If
            Next
            myResult = False
            '
            Return myResult
            '
        End Function
    End Class
End Namespace
