' Represents one key performance indicator of an OLAP cube. Its settings live in the inherited
' OlapProperties bag and are read and written through typed properties, while its place in a KPI
' tree comes from a single parent reference plus scans of the owning cube's KPI list. Result hands
' an optional filter to GetResult, which builds an MDX SELECT over the five KPI functions for this
' KPI's name and passes it to Cube.GetKPIResult. The display folder, a backslash-separated path,
' feeds ExtractGroupLevelDepth, GetPathElement and GetPathPart. Shared helpers turn a graphic
' setting and a signed value into an integer index, returning -1 when no index applies.
Option Strict On
Option Explicit On 

Namespace Connectors.Olap

''' <summary>
''' Almost every hierarchy, query and navigation member reads through Cube, so those members need an
''' instance built with a real cube. Members that touch only OlapProperties or the parent reference
''' work without one.
''' </summary>
Public Class KPI
    Inherits Cydalio.Connectors.Olap.BaseObject
    Implements Cydalio.Connectors.Olap.IKPI

    ''' <summary>
    ''' Owning cube, assigned only by the constructor. It supplies the KPI list scanned for
    ''' children, the database and server, and query execution.
    ''' </summary>
    Private mvarCube As Cube
    Private mvarKPIs As KPIs
    Private mvarErrorInfo As Cydalio.Common.ErrorInfo.VirtualErrorInfoBase

    ''' <summary>
    ''' Lazily built cache behind the KPIMembers property; once it holds any entry it is returned as
    ''' is on every later read.
    ''' </summary>
    Private mvarKPIMembers As KPIMembers
    ''' <summary>
    ''' The only stored link in the hierarchy. Children, siblings, ancestors and the top-level KPI
    ''' are all derived from it, so setting it moves this KPI in every one of those views at once.
    ''' </summary>
    Private mvarParentKPI As KPI
    ''' <summary>
    ''' The cube defaults to Nothing when omitted; nothing here assigns back to the ByRef argument.
    ''' </summary>
    Public Sub New(Optional ByRef MyCube As Cube = Nothing)
        mvarCube = MyCube
    End Sub

    ''' <summary>
    ''' Stores in GroupLevelDepth the number of backslash-separated levels in DisplayFolder. An
    ''' empty folder gives 0, one without a backslash gives 1, and "A\B\C" gives 3.
    ''' </summary>
    Friend Sub ExtractGroupLevelDepth()
        Dim myDelimiterIndex As Integer
        Dim myStartIndex As Integer
        Dim myLevelIndex As Integer
        Dim myTemp As String
        ' DisplayFolder returns String.Empty rather than Nothing when unset, so the comparison
        ' below and IndexOf are safe to call.
        myTemp = Me.DisplayFolder
        myLevelIndex = 0
        If myTemp = "" Then
            Me.GroupLevelDepth = 0
        Else
            ' The search starts at 0 because myLevelIndex is still 0 here; after that,
            ' myLevelIndex counts backslashes and never serves as a position again.
            myDelimiterIndex = myTemp.IndexOf("\", myLevelIndex)
            While myDelimiterIndex >= 0
                myLevelIndex = myLevelIndex + 1
                myStartIndex = myDelimiterIndex + 1
                ' Each search resumes just past the previous backslash, so consecutive backslashes
                ' are each counted. "A\\B" counts 2 and gives a depth of 3, the same as "A\X\B".
                myDelimiterIndex = myTemp.IndexOf("\", myStartIndex)
            End While
            ' The number of levels is one more than the number of delimiters. Tracing "A\B\C": the
            ' loop runs twice, myLevelIndex ends at 2, and the depth stored is 3.
            Me.GroupLevelDepth = myLevelIndex + 1
        End If
    End Sub

    ''' <summary>
    ''' Builds an unfiltered MDX query placing the five KPI functions from KPIMdxExpression on axis
    ''' 0, selected from this KPI's cube. Execution and shaping of the KPIResult are left to
    ''' Cube.GetKPIResult, which also receives this KPI.
    ''' </summary>
    Protected Overridable Function GetDefaultResult() As KPIResult
        Dim myMdx As String
        myMdx = String.Empty
        myMdx += "SELECT " + vbCrLf
        myMdx += "{" + vbCrLf
        myMdx += Me.KPIMdxExpression + vbCrLf
        myMdx += "}" + vbCrLf
        myMdx += "ON AXIS(0)" + vbCrLf
        myMdx += "FROM" + vbCrLf
        ' The cube name is wrapped in square brackets as written, without escaping any bracket it
        ' may contain.
        myMdx += "[" + Me.Cube.Name + "]"
        Return Me.Cube.GetKPIResult(Me, myMdx)
    End Function

    ''' <summary>
    ''' Adds a WHERE slicer to the default query when a filter is given. Both Nothing and "" fall
    ''' back to GetDefaultResult, so callers can pass either to mean "no filter".
    ''' </summary>
    Protected Overridable Function GetResult(ByVal MyFilterExpression As String) As KPIResult
        Dim myMdx As String
        If String.IsNullOrEmpty(MyFilterExpression) Then
            Return Me.GetDefaultResult()
        Else
            myMdx = String.Empty
            myMdx += "SELECT " + vbCrLf
            myMdx += "{" + vbCrLf
            myMdx += Me.KPIMdxExpression + vbCrLf
            myMdx += "}" + vbCrLf
            myMdx += "ON AXIS(0)" + vbCrLf
            myMdx += "FROM" + vbCrLf
            ' A line break is needed here only because the WHERE clause follows; the default query
            ' ends on the FROM line.
            myMdx += "[" + Me.Cube.Name + "]" + vbCrLf
            myMdx += "WHERE" + vbCrLf
            ' The filter text is placed inside the parentheses verbatim, so it must already be a
            ' valid MDX tuple or set expression, such as a member reference.
            myMdx += "(" + MyFilterExpression + ")"
            Return Me.Cube.GetKPIResult(Me, myMdx)
        End If
    End Function

    Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.KPI
        End Get
    End Property

    ''' <summary>
    ''' Builds a new collection on every read by scanning all of the cube's KPIs for those whose
    ''' ParentKPI is this instance. The cost grows with the cube's KPI count, and the result keeps
    ''' the cube's order.
    ''' </summary>
    Public ReadOnly Property ChildKPIs() As KPIs
        Get
            Dim myChildKPIs As KPIs
            myChildKPIs = New KPIs(Me.Cube)
            For Each myKPI As KPI In Me.Cube.KPIs
                ' Checking identity against Me keeps a KPI that is its own parent out of its own
                ' child list.
                If myKPI IsNot Me AndAlso myKPI.ParentKPI Is Me Then
                    myChildKPIs.Add(myKPI)
                End If
            Next
            Return myChildKPIs
        End Get
    End Property

    Public ReadOnly Property Cube() As Cube
        Get
            Return mvarCube
        End Get
    End Property

    ''' <summary>
    ''' Cube.Database is converted to IDatabase; with Option Strict On, this CType is what lets the
    ''' value be returned as the interface type.
    ''' </summary>
    Public ReadOnly Property Database() As IDatabase
        Get
            Return CType(Me.Cube.Database, IDatabase)
        End Get
    End Property

    ''' <summary>
    ''' Backslash-delimited folder path that drives the group depth and path helpers. Like the other
    ''' string settings below, a missing property entry or a Nothing value reads as String.Empty,
    ''' and writes go through SetProperty with the declared type.
    ''' </summary>
    Public Property DisplayFolder() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("DisplayFolder"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("DisplayFolder", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Read-only view of the inherited caption, normalised so callers never receive Nothing.
    ''' </summary>
    Public ReadOnly Property DisplayName() As String
        Get
            ' A Nothing caption is written back as String.Empty, so reading this property can
            ' change the stored Caption as a side effect.
            If String.IsNullOrEmpty(MyBase.Caption) Then
                MyBase.Caption = String.Empty
            End If
            Return MyBase.Caption
        End Get
    End Property

    Public Property ExtraSpace() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("ExtraSpace"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("ExtraSpace", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns one folder segment using a 1-based index. For "A\B\C", Index 1 gives "A" and Index 3
    ''' gives "C", while 0 or 4 gives String.Empty. Empty segments produced by doubled backslashes
    ''' are returned as "".
    ''' </summary>
    Public Function GetPathElement(ByVal Index As Integer) As String Implements IKPI.GetPathElement
        Dim myTemp As String
        Dim myPathArray As String()
        myTemp = Me.DisplayFolder
        If myTemp.Length = 0 Then
            Return String.Empty
        Else
            myPathArray = myTemp.Split(New Char() {"\"c})
            ' Converts to the array's 0-based position before the range test, so the bounds check
            ' applies to the shifted value.
            Index = Index - 1
            If Index < myPathArray.GetLowerBound(0) OrElse Index > myPathArray.GetUpperBound(0) Then
                Return String.Empty
            Else
                myTemp = myPathArray(Index)
                Return myTemp
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the folder path up to and including segment Index, counted from 0, rejoined with
    ''' backslashes. For "A\B\C", Index 0 gives "A" and Index 1 gives "A\B". An index outside the
    ''' segments gives String.Empty.
    ''' </summary>
    Public Function GetPathPart(ByVal Index As Integer) As String Implements IKPI.GetPathPart
        Dim myIndex As Integer
        Dim myTemp As String
        Dim myPathArray As String()
        myTemp = Me.DisplayFolder
        If myTemp.Length = 0 Then
            Return String.Empty
        Else
            myPathArray = myTemp.Split(New Char() {"\"c})
            If Index < myPathArray.GetLowerBound(0) OrElse Index > myPathArray.GetUpperBound(0) Then
                Return String.Empty
            Else
                myTemp = ""
                ' Walks backwards so each earlier segment is prepended. Empty segments are
                ' skipped, so "A\\B" with Index 2 yields "A\B".
                For myIndex = Index To 0 Step -1
                    If myPathArray(myIndex) <> "" Then
                        myTemp = myPathArray(myIndex) + "\" + myTemp
                    End If
                Next
                ' Every kept segment was followed by a backslash, so the last character is always
                ' a trailing one and is dropped. When all segments were empty, nothing remains to
                ' trim.
                If myTemp.Length > 0 Then
                    myTemp = Left(myTemp, myTemp.Length - 1)
                End If
                Return myTemp
            End If
        End If
    End Function

    Public Property GoalExpression() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("GoalExpression"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("GoalExpression", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Integer setting normally written by ExtractGroupLevelDepth. A missing property entry or a
    ''' Nothing value reads as 0, the same value an empty display folder produces.
    ''' </summary>
    Public Property GroupLevelDepth() As Integer
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("GroupLevelDepth"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                ' CInt converts whatever object type the property bag holds, so a stored string
                ' such as "2" still reads back as 2.
                Return CInt(myProperty.Value)
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            MyBase.SetProperty("GroupLevelDepth", GetType(Integer), CType(Value, Object))
        End Set
    End Property

    ''' <summary>
    ''' Gives the same answer as ChildKPIs.Count &gt; 0, but stops at the first match and builds no
    ''' collection.
    ''' </summary>
    Public ReadOnly Property HasChildren As Boolean
        Get
            For Each myKPI As KPI In Me.Cube.KPIs
                If myKPI IsNot Me AndAlso myKPI.ParentKPI Is Me Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property HasParent() As Boolean
        Get
            Return Not (Me.ParentKPI Is Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Builds the parent's child list, which contains this KPI, and returns True as soon as any
    ''' other entry is found. A KPI without a parent always reports no siblings.
    ''' </summary>
    Public ReadOnly Property HasSiblings() As Boolean
        Get
            If Me.HasParent Then
                For Each myKPI As KPI In Me.ParentKPI.ChildKPIs
                    If Not (myKPI Is Me) Then
                        Return True
                    End If
                Next
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The group lookup is delegated entirely to the cube, which receives this KPI.
    ''' </summary>
    Public ReadOnly Property KPIGroup() As KPIGroup
        Get
            Return Cube.FindKPIGroup(Me)
        End Get
    End Property

    ''' <summary>
    ''' Comma-separated MDX set body listing value, goal, status, trend and weight, in that order,
    ''' for this KPI's name. Both query builders depend on this order and on the lack of a trailing
    ''' comma.
    ''' </summary>
    Public ReadOnly Property KPIMdxExpression() As String
        Get
            Dim myResult As String
            myResult = String.Empty
            ' The name goes between double quotes unchanged, so a name containing a double quote
            ' would end the MDX string early.
            myResult += "KPIValue(""" + Me.Name + """)," + vbCrLf
            myResult += "KPIGoal(""" + Me.Name + """)," + vbCrLf
            myResult += "KPIStatus(""" + Me.Name + """)," + vbCrLf
            myResult += "KPITrend(""" + Me.Name + """)," + vbCrLf
            myResult += "KPIWeight(""" + Me.Name + """)"
            Return myResult
        End Get
    End Property

    Public ReadOnly Property KPIMdxGoalExpression() As String
        Get
            Return "KPIGoal(" + """" + Me.Name + """" + ")"
        End Get
    End Property

    Public ReadOnly Property KPIMdxStatusExpression() As String
        Get
            Return "KPIStatus(" + """" + Me.Name + """" + ")"
        End Get
    End Property

    Public ReadOnly Property KPIMdxTrendExpression() As String
        Get
            Return "KPITrend(" + """" + Me.Name + """" + ")"
        End Get
    End Property

    Public ReadOnly Property KPIMdxValueExpression() As String
        Get
            Return "KPIValue(" + """" + Me.Name + """" + ")"
        End Get
    End Property

    Public ReadOnly Property KPIMdxWeightExpression() As String
        Get
            Return "KPIWeight(" + """" + Me.Name + """" + ")"
        End Get
    End Property

    ''' <summary>
    ''' These five measure names append a fixed suffix to the KPI name inside the Measures
    ''' dimension. For a KPI named "Sales", this one yields [Measures].[Sales Goal].
    ''' </summary>
    Public ReadOnly Property KPIMeasureNameGoal() As String
        Get
            Return "[Measures].[" + Me.Name + " Goal]"
        End Get
    End Property

    Public ReadOnly Property KPIMeasureNameStatus() As String
        Get
            Return "[Measures].[" + Me.Name + " Status]"
        End Get
    End Property

    Public ReadOnly Property KPIMeasureNameTrend() As String
        Get
            Return "[Measures].[" + Me.Name + " Trend]"
        End Get
    End Property

    Public ReadOnly Property KPIMeasureNameValue() As String
        Get
            Return "[Measures].[" + Me.Name + " Value]"
        End Get
    End Property

    Public ReadOnly Property KPIMeasureNameWeight() As String
        Get
            Return "[Measures].[" + Me.Name + " Weight]"
        End Get
    End Property

    ''' <summary>
    ''' Lists the same five measures in the same order as KPIMdxExpression, as measure references
    ''' rather than KPI function calls.
    ''' </summary>
    Public ReadOnly Property KPIMeasuresMdxExpression() As String
        Get
            Dim myResult As String
            myResult = String.Empty
            myResult += Me.KPIMeasureNameValue + "," + vbCrLf
            myResult += Me.KPIMeasureNameGoal + "," + vbCrLf
            myResult += Me.KPIMeasureNameStatus + "," + vbCrLf
            myResult += Me.KPIMeasureNameTrend + "," + vbCrLf
            myResult += Me.KPIMeasureNameWeight
            Return myResult
        End Get
    End Property

    ''' <summary>
    ''' Creates the member entries on first use: one each for All, Value, Goal, Status and Trend, in
    ''' that order. Weight has no entry. Later reads return the cached collection.
    ''' </summary>
    Public ReadOnly Property KPIMembers() As KPIMembers
        Get
            If mvarKPIMembers Is Nothing Then
                mvarKPIMembers = New KPIMembers()
            End If
            ' Any non-empty cache counts as complete, so population is attempted only while the
            ' collection is still empty.
            If mvarKPIMembers.Count > 0 Then
                Return mvarKPIMembers
            End If
            ' An exception thrown while creating or adding a member is discarded. The entries
            ' added before it stay in the cache and are returned, and because the count is then
            ' non-zero, later reads do not try again.
            Try
                Dim myKPIMember As KPIMember
                myKPIMember = New KPIMember(Me, KPIMemberTypeEnum.KPIMember_All)
                mvarKPIMembers.Add(myKPIMember)
                myKPIMember = New KPIMember(Me, KPIMemberTypeEnum.KPIMember_Value)
                mvarKPIMembers.Add(myKPIMember)
                myKPIMember = New KPIMember(Me, KPIMemberTypeEnum.KPIMember_Goal)
                mvarKPIMembers.Add(myKPIMember)
                myKPIMember = New KPIMember(Me, KPIMemberTypeEnum.KPIMember_Status)
                mvarKPIMembers.Add(myKPIMember)
                myKPIMember = New KPIMember(Me, KPIMemberTypeEnum.KPIMember_Trend)
                mvarKPIMembers.Add(myKPIMember)
            Catch myException As System.Exception
            End Try
            Return mvarKPIMembers
        End Get
    End Property

    Public Property MeasureGroupName() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("MeasureGroupName"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("MeasureGroupName", GetType(String), Value)
        End Set
    End Property

    Public Property ParentKPI() As KPI
        Get
            Return mvarParentKPI
        End Get
        Set(ByVal Value As KPI)
            mvarParentKPI = Value
        End Set
    End Property

    ''' <summary>
    ''' Walks up from this KPI and returns, ordered from the top down, this KPI and every ancestor
    ''' that itself has a parent. The root is left out. For Root &gt; Mid &gt; Leaf, Leaf yields
    ''' Mid, Leaf; Root yields an empty collection.
    ''' </summary>
    Public ReadOnly Property ParentKPIs() As KPIs
        Get
            Dim myKPI As KPI
            Dim myKPIs As KPIs
            Dim myParentKPIs As KPIs
            Dim myCount As Integer
            myKPIs = New KPIs(Me.Cube)
            myParentKPIs = New KPIs(Me.Cube)
            myKPI = Me
            If Me.HasParent Then
                ' The loop ends only when a KPI without a parent is reached, so the parent chain
                ' must not contain a cycle.
                While myKPI.ParentKPI IsNot Nothing
                    myKPIs.Add(myKPI)
                    myKPI = myKPI.ParentKPI
                End While
                ' The chain was collected from the bottom up, so it is copied in reverse to put
                ' the highest entry first.
                For myCount = myKPIs.Count - 1 To 0 Step -1
                    myParentKPIs.Add(myKPIs(myCount))
                Next
            End If
            Return myParentKPIs
        End Get
    End Property

    Public Property ParentPath() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("ParentPath"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("ParentPath", GetType(String), Value)
        End Set
    End Property

    Public Property Path() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("Path"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("Path", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Public entry point for querying values. Filtering rules and the default-query fallback live
    ''' in the overridable GetResult, so subclasses can change how the query is built.
    ''' </summary>
    Public Function Result(ByVal MyFilterExpression As String) As KPIResult Implements IKPI.Result
        Return Me.GetResult(MyFilterExpression)
    End Function

    ''' <summary>
    ''' Integer setting kept in the property bag. A missing entry or a Nothing value reads as 0, and
    ''' any stored object is converted with CInt.
    ''' </summary>
    Public Property RowIndex() As Integer
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("RowIndex"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CInt(myProperty.Value)
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            MyBase.SetProperty("RowIndex", GetType(Integer), CType(Value, Object))
        End Set
    End Property

    Public ReadOnly Property [Server]() As IServer
        Get
            ' Assigning to the property name sets its return value, using the older Visual Basic
            ' form instead of Return.
            [Server] = Me.Cube.Server
        End Get
    End Property

    ''' <summary>
    ''' Builds a new collection from the parent's children, leaving this KPI out. HasSiblings runs
    ''' first, so a KPI without a parent returns an empty collection without touching ParentKPI.
    ''' </summary>
    Public ReadOnly Property SiblingKPIs() As KPIs
        Get
            Dim mySiblingKPIs As KPIs
            mySiblingKPIs = New KPIs(Me.Cube)
            Dim myKPI As KPI
            myKPI = Me
            If Me.HasSiblings Then
                For Each myKPI In Me.ParentKPI.ChildKPIs
                    If Not (myKPI Is Me) Then
                        mySiblingKPIs.Add(myKPI)
                    End If
                Next
            End If
            Return mySiblingKPIs
        End Get
    End Property

    Public Property StatusExpression() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("StatusExpression"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("StatusExpression", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Name of the status graphic set. GetStatusIndex16 and GetStatusIndex32 match it against fixed
    ''' names without regard to case.
    ''' </summary>
    Public Property StatusGraphic() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("StatusGraphic"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("StatusGraphic", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Follows ParentKPI until a KPI with no parent is reached, returning this instance when it has
    ''' no parent. Like ParentKPIs, it needs a parent chain that ends.
    ''' </summary>
    Public ReadOnly Property TopLevelKPI() As KPI
        Get
            Dim myTopLevelKPI As KPI
            myTopLevelKPI = Me
            While myTopLevelKPI.ParentKPI IsNot Nothing
                myTopLevelKPI = myTopLevelKPI.ParentKPI
            End While
            Return myTopLevelKPI
        End Get
    End Property

    Public Property TrendExpression() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("TrendExpression"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("TrendExpression", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Name of the trend graphic set. GetTrendIndex16 and GetTrendIndex32 match it exactly,
    ''' including case.
    ''' </summary>
    Public Property TrendGraphic() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("TrendGraphic"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("TrendGraphic", GetType(String), Value)
        End Set
    End Property

    Public Property ValueExpression() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("ValueExpression"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("ValueExpression", GetType(String), Value)
        End Set
    End Property

    Public Property WeightExpression() As String
        Get
            Dim myProperty As OlapProperty
            myProperty = CType(Me.OlapProperties("WeightExpression"), OlapProperty)
            If myProperty IsNot Nothing AndAlso myProperty.Value IsNot Nothing Then
                Return CStr(myProperty.Value)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            MyBase.SetProperty("WeightExpression", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Picks an index from the KPI's StatusGraphic and the sign of Value. Each known graphic owns
    ''' three consecutive indices: a positive value takes the lowest, a negative one the middle, and
    ''' zero the highest. A Nothing KPI or an unrecognised graphic returns -1.
    ''' </summary>
    Public Shared Function GetStatusIndex16(ByRef MyKPI As KPI, ByVal Value As Integer) As Integer
        Dim myCase As Integer
        Dim myImageType As String
        myCase = -1
        If MyKPI Is Nothing Then
            Return myCase
        End If
        If MyKPI.StatusGraphic Is Nothing Then
            Return myCase
        End If
        ' Both the setting and each case label are upper-cased, so "traffic light" and "Traffic
        ' Light" select the same branch.
        myImageType = MyKPI.StatusGraphic.ToUpper
        Select Case myImageType
            Case "Shapes".ToUpper
                If Value < 0 Then
                    myCase = 123
                ElseIf Value = 0 Then
                    myCase = 124
                Else
                    myCase = 122
                End If
            ' Tracing this branch: Value 5 gives 125, Value -2 gives 126, and Value 0 gives 127.
            Case "Traffic Light".ToUpper
                If Value < 0 Then
                    myCase = 126
                ElseIf Value = 0 Then
                    myCase = 127
                Else
                    myCase = 125
                End If
            Case "Road Signs".ToUpper
                If Value < 0 Then
                    myCase = 129
                ElseIf Value = 0 Then
                    myCase = 130
                Else
                    myCase = 128
                End If
            Case "Gauge - Ascending".ToUpper
                If Value < 0 Then
                    myCase = 132
                ElseIf Value = 0 Then
                    myCase = 133
                Else
                    myCase = 131
                End If
            Case "Gauge - Descending".ToUpper
                If Value < 0 Then
                    myCase = 135
                ElseIf Value = 0 Then
                    myCase = 136
                Else
                    myCase = 134
                End If
            Case "Thermometer".ToUpper
                If Value < 0 Then
                    myCase = 138
                ElseIf Value = 0 Then
                    myCase = 139
                Else
                    myCase = 137
                End If
            Case "Cylinder".ToUpper
                If Value < 0 Then
                    myCase = 141
                ElseIf Value = 0 Then
                    myCase = 142
                Else
                    myCase = 140
                End If
            Case "Smiley Face".ToUpper
                If Value < 0 Then
                    myCase = 144
                ElseIf Value = 0 Then
                    myCase = 145
                Else
                    myCase = 143
                End If
            Case "Variance Arrow".ToUpper
                If Value < 0 Then
                    myCase = 147
                ElseIf Value = 0 Then
                    myCase = 148
                Else
                    myCase = 146
                End If
        End Select
        Return myCase
    End Function

    ''' <summary>
    ''' Uses the same three-way sign rule as GetStatusIndex16, applied to TrendGraphic. There is no
    ''' upper-casing here, so the setting must match a label exactly, or -1 is returned.
    ''' </summary>
    Public Shared Function GetTrendIndex16(ByRef MyKPI As KPI, ByVal Value As Integer) As Integer
        Dim myCase As Integer
        Dim myImageType As String
        myCase = -1
        If MyKPI Is Nothing Then
            Return myCase
        End If
        If MyKPI.TrendGraphic Is Nothing Then
            Return myCase
        End If
        myImageType = MyKPI.TrendGraphic
        Select Case myImageType
            ' Tracing this branch: a positive Value gives 149, a negative one gives 150, and zero
            ' gives 151.
            Case "Standard Arrow"
                If Value < 0 Then
                    myCase = 150
                ElseIf Value = 0 Then
                    myCase = 151
                Else
                    myCase = 149
                End If
            Case "Status Arrow - Ascending"
                If Value < 0 Then
                    myCase = 153
                ElseIf Value = 0 Then
                    myCase = 154
                Else
                    myCase = 152
                End If
            Case "Status Arrow - Descending"
                If Value < 0 Then
                    myCase = 156
                ElseIf Value = 0 Then
                    myCase = 157
                Else
                    myCase = 155
                End If
            Case "Smiley Face"
                If Value < 0 Then
                    myCase = 159
                ElseIf Value = 0 Then
                    myCase = 160
                Else
                    myCase = 158
                End If
        End Select
        Return myCase
    End Function

    ''' <summary>
    ''' Follows the same graphic names, case-insensitive matching and sign rule as GetStatusIndex16,
    ''' but draws from a different block of indices. Shapes with a positive Value gives 67, for
    ''' example.
    ''' </summary>
    Public Shared Function GetStatusIndex32(ByRef MyKPI As KPI, ByVal Value As Integer) As Integer
        Dim myCase As Integer
        Dim myImageType As String
        myCase = -1
        If MyKPI Is Nothing Then
            Return myCase
        End If
        If MyKPI.StatusGraphic Is Nothing Then
            Return myCase
        End If
        myImageType = MyKPI.StatusGraphic.ToUpper
        Select Case myImageType
            Case "Shapes".ToUpper
                If Value < 0 Then
                    myCase = 68
                ElseIf Value = 0 Then
                    myCase = 69
                Else
                    myCase = 67
                End If
            Case "Traffic Light".ToUpper
                If Value < 0 Then
                    myCase = 71
                ElseIf Value = 0 Then
                    myCase = 72
                Else
                    myCase = 70
                End If
            Case "Road Signs".ToUpper
                If Value < 0 Then
                    myCase = 74
                ElseIf Value = 0 Then
                    myCase = 75
                Else
                    myCase = 73
                End If
            Case "Gauge - Ascending".ToUpper
                If Value < 0 Then
                    myCase = 77
                ElseIf Value = 0 Then
                    myCase = 78
                Else
                    myCase = 76
                End If
            Case "Gauge - Descending".ToUpper
                If Value < 0 Then
                    myCase = 80
                ElseIf Value = 0 Then
                    myCase = 81
                Else
                    myCase = 79
                End If
            Case "Thermometer".ToUpper
                If Value < 0 Then
                    myCase = 83
                ElseIf Value = 0 Then
                    myCase = 84
                Else
                    myCase = 82
                End If
            Case "Cylinder".ToUpper
                If Value < 0 Then
                    myCase = 86
                ElseIf Value = 0 Then
                    myCase = 87
                Else
                    myCase = 85
                End If
            Case "Smiley Face".ToUpper
                If Value < 0 Then
                    myCase = 89
                ElseIf Value = 0 Then
                    myCase = 90
                Else
                    myCase = 88
                End If
            Case "Variance Arrow".ToUpper
                If Value < 0 Then
                    myCase = 92
                ElseIf Value = 0 Then
                    myCase = 93
                Else
                    myCase = 91
                End If
        End Select
        Return myCase
    End Function

    ''' <summary>
    ''' Follows the same exact-match names and sign rule as GetTrendIndex16, over a separate block
    ''' of indices. A Standard Arrow with Value 0 gives 96, for example.
    ''' </summary>
    Public Shared Function GetTrendIndex32(ByRef MyKPI As KPI, ByVal Value As Integer) As Integer
        Dim myCase As Integer
        Dim myImageType As String
        myCase = -1
        If MyKPI Is Nothing Then
            Return myCase
        End If
        If MyKPI.TrendGraphic Is Nothing Then
            Return myCase
        End If
        myImageType = MyKPI.TrendGraphic
        Select Case myImageType
            Case "Standard Arrow"
                If Value < 0 Then
                    myCase = 95
                ElseIf Value = 0 Then
                    myCase = 96
                Else
                    myCase = 94
                End If
            Case "Status Arrow - Ascending"
                If Value < 0 Then
                    myCase = 98
                ElseIf Value = 0 Then
                    myCase = 99
                Else
                    myCase = 97
                End If
            Case "Status Arrow - Descending"
                If Value < 0 Then
                    myCase = 101
                ElseIf Value = 0 Then
                    myCase = 102
                Else
                    myCase = 100
                End If
            Case "Smiley Face"
                If Value < 0 Then
                    myCase = 104
                ElseIf Value = 0 Then
                    myCase = 105
                Else
                    myCase = 103
                End If
        End Select
        Return myCase
    End Function

End Class

End Namespace
