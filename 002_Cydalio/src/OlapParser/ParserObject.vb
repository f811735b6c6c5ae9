' Wraps one OLAP metadata or pivot object, such as a measure group, dimension, hierarchy, level,
' one of the member kinds, a measure, a KPI, or a named or calculated set, behind one interface
' for the parser. The public constructor uses reflection to call the private Extract overload that
' matches the argument's runtime type. That overload stores the object, records its
' ParserObjectEnum kind and sets a validity flag, which is False only for dimensions.
' ParserHierarchy, UniqueName, Caption and GetXMLString each branch again on the stored object's
' exact runtime type to read the matching values. Clone passes the stored object back through the
' constructor, so the copy gets a new ID, and it returns Nothing when the result is not valid.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports System.Text
Imports System.Linq.Enumerable

Namespace OlapParser
Partial Public Class ParserObject

#Region "Base Properties"
    ''' <summary>
    ''' Set by the matching Extract overload. It stays Undefined only between the private
    ''' constructor and that call.
    ''' </summary>
    Private mvarObjectType As OlapParser.ParserObjectEnum
    ''' <summary>
    ''' True for every extracted kind except Dimension. Clone relies on it to decide whether to
    ''' return a copy.
    ''' </summary>
    Private mvarIsValidObject As Boolean
    ''' <summary>
    ''' Holds the wrapped object as Object. Every property below recovers its real type with GetType
    ''' comparisons and DirectCast.
    ''' </summary>
    Private mvarServerObject As Object
    ''' <summary>
    ''' Assigned in the private constructor, so each wrapper, including every clone, carries its own
    ''' identifier.
    ''' </summary>
    Private mvarID As String
    Public ReadOnly Property ID() As String
        Get
            ' The constructor has already assigned an ID. This lazy assignment only runs if mvarID
            ' is still empty when it is first read.
            If String.IsNullOrEmpty(mvarID) Then mvarID = Common.Strings.GuidHelper.GetGUID(False, True)
            Return mvarID
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Private so that callers must supply a server object. The public constructor chains here
    ''' first so the ID and the Undefined kind exist before Extract runs.
    ''' </summary>
    Private Sub New()
        mvarID = Common.Strings.GuidHelper.GetGUID(False, True)
        mvarObjectType = ParserObjectEnum.Undefined
    End Sub

    ''' <summary>
    ''' Takes the kind and the server object from the Extract overload that fits the object's type.
    ''' </summary>
    Public Sub New(ByVal MyObject As Object)
        Me.New()
        ' Extract is private and overloaded, so a direct call with an Object argument could not
        ' choose an overload at compile time. InvokeMember with NonPublic and Instance resolves
        ' the overload from the runtime type of MyObject instead. If no overload accepts that
        ' type, the reflection call throws MissingMethodException and no wrapper is created.
        Me.GetType().InvokeMember("Extract", Reflection.BindingFlags.InvokeMethod Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, Me, New Object() {MyObject})
    End Sub

#Region "Extractors"
    ''' <summary>
    ''' Each Extract overload does the same three things for its type: store the object, set the
    ''' kind and set the validity flag. The order of these assignments within an overload does not
    ''' matter.
    ''' </summary>
    Private Sub Extract(ByVal MyObject As Connectors.Olap.MeasureGroup)
        mvarServerObject = MyObject
        mvarObjectType = ParserObjectEnum.MeasureGroup
        mvarIsValidObject = True
    End Sub
    ''' <summary>
    ''' The object and its kind are still kept, so UniqueName and GetXMLString can describe it.
    ''' However, Clone returns Nothing for it because the flag is False.
    ''' </summary>
    Private Sub Extract(ByVal MyObject As Connectors.Olap.Dimension)
        mvarServerObject = MyObject
        mvarObjectType = ParserObjectEnum.Dimension
        mvarIsValidObject = False 'cannot be used
    End Sub
    Private Sub Extract(ByVal MyObject As Connectors.Olap.Hierarchy)
        mvarObjectType = ParserObjectEnum.Hierarchy
        mvarIsValidObject = True
        mvarServerObject = MyObject
    End Sub
    Private Sub Extract(ByVal MyObject As Connectors.Olap.Level)
        mvarServerObject = MyObject
        mvarObjectType = ParserObjectEnum.Level
        mvarIsValidObject = True
    End Sub
    Private Sub Extract(ByVal MyObject As Connectors.Olap.CVMember)
        mvarObjectType = ParserObjectEnum.CVMember
        mvarIsValidObject = True
        mvarServerObject = MyObject
    End Sub
    Private Sub Extract(ByVal MyObject As Connectors.Olap.Member)
        mvarIsValidObject = True
        mvarServerObject = MyObject
        mvarObjectType = ParserObjectEnum.Member
    End Sub
    Private Sub Extract(ByVal MyObject As Connectors.Olap.Measure)
        mvarIsValidObject = True
        mvarObjectType = ParserObjectEnum.Measure
        mvarServerObject = MyObject
    End Sub
    Private Sub Extract(ByVal MyObject As Connectors.Olap.KPIMember)
        mvarObjectType = ParserObjectEnum.KPIMember
        mvarIsValidObject = True
        mvarServerObject = MyObject
    End Sub
    Private Sub Extract(ByVal MyObject As Connectors.Olap.NamedSet)
        mvarIsValidObject = True
        mvarObjectType = ParserObjectEnum.NamedSet
        mvarServerObject = MyObject
    End Sub
    ''' <summary>
    ''' PivotMember and PivotMeasure come from the Olap.Data namespace rather than the connector.
    ''' Later branches reach their hierarchy and names through different members than the connector
    ''' types use.
    ''' </summary>
    Private Sub Extract(ByVal MyObject As Olap.Data.PivotMember)
        mvarServerObject = MyObject
        mvarIsValidObject = True
        mvarObjectType = ParserObjectEnum.PivotMember
    End Sub
    Private Sub Extract(ByVal MyObject As Olap.Data.PivotMeasure)
        mvarObjectType = ParserObjectEnum.PivotMeasure
        mvarIsValidObject = True
        mvarServerObject = MyObject
    End Sub
    Private Sub Extract(ByVal MyObject As Connectors.Olap.CalculatedMember)
        mvarServerObject = MyObject
        mvarIsValidObject = True
        mvarObjectType = ParserObjectEnum.CalculatedMember
    End Sub
    Private Sub Extract(ByVal MyObject As Connectors.Olap.CalculatedSet)
        mvarServerObject = MyObject
        mvarObjectType = ParserObjectEnum.CalculatedSet
        mvarIsValidObject = True
    End Sub
    ''' <summary>
    ''' CVRangeMember, CVTimeMember and CVMdxMember are resolved through the Connectors.Olap import.
    ''' In GetXMLString the range and time kinds supply their own XMLString.
    ''' </summary>
    Private Sub Extract(ByVal MyObject As CVRangeMember)
        mvarIsValidObject = True
        mvarServerObject = MyObject
        mvarObjectType = ParserObjectEnum.CVRangeMember
    End Sub
    Private Sub Extract(ByVal MyObject As CVTimeMember)
        mvarObjectType = ParserObjectEnum.CVTimeMember
        mvarIsValidObject = True
        mvarServerObject = MyObject
    End Sub
    Private Sub Extract(ByVal MyObject As CVMdxMember)
        mvarServerObject = MyObject
        mvarObjectType = ParserObjectEnum.CVMdxMember
        mvarIsValidObject = True
    End Sub
#End Region

#Region "Parser Object Properties"

#Region "Sources"
    ''' <summary>
    ''' Reports the kind recorded by Extract. Callers can branch on it without inspecting
    ''' ServerObject themselves.
    ''' </summary>
    Public ReadOnly Property Type As ParserObjectEnum
        Get
            Return mvarObjectType
        End Get
    End Property

    ''' <summary>
    ''' Returns a new ParserHierarchy on every read, built from the hierarchy that owns the wrapped
    ''' object. It returns Nothing for a dimension, an unset object or an unlisted type.
    ''' </summary>
    Public ReadOnly Property ParserHierarchy As ParserHierarchy
        Get
            Dim tmp As Connectors.Olap.Hierarchy
            ' Only this property guards against an unset object. UniqueName, Caption and
            ' GetXMLString call GetType on it directly.
            If mvarServerObject Is Nothing Then Return Nothing
            ' Select Case True runs the first Case whose condition is True. Because GetType Is
            ' compares exact types, an instance of a class derived from one of these types matches
            ' no branch.
            Select Case True
                Case mvarServerObject.GetType Is GetType(Connectors.Olap.Dimension)
                    Return Nothing
                Case mvarServerObject.GetType Is GetType(Connectors.Olap.Hierarchy)
                    tmp = DirectCast(mvarServerObject, Connectors.Olap.Hierarchy)
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(Connectors.Olap.Level)
                    ' A level has no hierarchy of its own to wrap, so the owning hierarchy is
                    ' taken from the level.
                    tmp = DirectCast(mvarServerObject, Connectors.Olap.Level).Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(CVMember)
                    tmp = DirectCast(mvarServerObject, CVMember).Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(Member)
                    tmp = DirectCast(mvarServerObject, Member).Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroup)
                    tmp = DirectCast(mvarServerObject, Connectors.Olap.MeasureGroup).Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(Measure)
                    tmp = DirectCast(mvarServerObject, Measure).Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(KPIMember)
                    tmp = DirectCast(mvarServerObject, KPIMember).Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(Olap.Data.PivotMember)
                    ' A pivot member reaches its hierarchy one step further away, through its
                    ' Level.
                    tmp = DirectCast(mvarServerObject, Cydalio.Olap.Data.PivotMember).Level.Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(Olap.Data.PivotMeasure)
                    tmp = DirectCast(mvarServerObject, Cydalio.Olap.Data.PivotMeasure).Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                    tmp = DirectCast(mvarServerObject, Connectors.Olap.CalculatedMember).Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(CalculatedSet)
                    ' CalculatedSet exposes its hierarchy under the spelling Heirarchy, which this
                    ' line uses as it stands.
                    tmp = DirectCast(mvarServerObject, CalculatedSet).Heirarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(NamedSet)
                    ' A named set can span several hierarchies. Only the first entry in
                    ' Heirarchies is wrapped, and the rest are ignored here.
                    Dim hiras As Hierarchies = DirectCast(mvarServerObject, Cydalio.Connectors.Olap.NamedSet).Heirarchies
                    Return New ParserHierarchy(hiras(0))
                Case mvarServerObject.GetType Is GetType(CVRangeMember)
                    tmp = DirectCast(mvarServerObject, CVRangeMember).Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(CVTimeMember)
                    tmp = DirectCast(mvarServerObject, Connectors.Olap.CVTimeMember).Hierarchy
                    Return New ParserHierarchy(tmp)
                Case mvarServerObject.GetType Is GetType(CVMdxMember)
                    tmp = DirectCast(mvarServerObject, CVMdxMember).Hierarchy
                    Return New ParserHierarchy(tmp)
            End Select
            ' Reached for any type not listed above, for example a derived class or an unexpected
            ' object.
            Return Nothing
        End Get
    End Property

#End Region

#Region "General Properties"
#Region "UniqueName"
    ''' <summary>
    ''' Gives the identifier used for the wrapped object. A dimension and any unlisted type yield
    ''' String.Empty rather than Nothing.
    ''' </summary>
    Public ReadOnly Property UniqueName As String
        Get
            Select Case True
                Case mvarServerObject.GetType Is GetType(Connectors.Olap.Dimension)
                    Return String.Empty
                Case mvarServerObject.GetType Is GetType(Hierarchy)
                    Return DirectCast(mvarServerObject, Hierarchy).UniqueName
                Case mvarServerObject.GetType Is GetType(Level)
                    Return DirectCast(mvarServerObject, Level).UniqueName
                Case mvarServerObject.GetType Is GetType(CVMember)
                    Return DirectCast(mvarServerObject, CVMember).UniqueName
                Case mvarServerObject.GetType Is GetType(Member)
                    Return DirectCast(mvarServerObject, Member).UniqueName
                Case mvarServerObject.GetType Is GetType(Measure)
                    Return DirectCast(mvarServerObject, Measure).UniqueName
                ' For a measure group the value comes from its Mdx property, not from UniqueName,
                ' whereas GetXMLString writes the group's UniqueName.
                Case mvarServerObject.GetType Is GetType(Connectors.Olap.MeasureGroup)
                    Return DirectCast(mvarServerObject, Connectors.Olap.MeasureGroup).Mdx
                Case mvarServerObject.GetType Is GetType(KPIMember)
                    Return DirectCast(mvarServerObject, KPIMember).UniqueName
                Case mvarServerObject.GetType Is GetType(Olap.Data.PivotMember)
                    Return DirectCast(mvarServerObject, Olap.Data.PivotMember).UniqueName
                ' A pivot measure reports its Name here in place of a unique name.
                Case mvarServerObject.GetType Is GetType(Olap.Data.PivotMeasure)
                    Return DirectCast(mvarServerObject, Olap.Data.PivotMeasure).Name
                Case mvarServerObject.GetType Is GetType(CalculatedMember)
                    Return DirectCast(mvarServerObject, CalculatedMember).UniqueName
                Case mvarServerObject.GetType Is GetType(CalculatedSet)
                    Return DirectCast(mvarServerObject, CalculatedSet).UniqueName
                Case mvarServerObject.GetType Is GetType(NamedSet)
                    Return DirectCast(mvarServerObject, NamedSet).UniqueName
                Case mvarServerObject.GetType Is GetType(Connectors.Olap.CVRangeMember)
                    Return DirectCast(mvarServerObject, Connectors.Olap.CVRangeMember).UniqueName
                Case mvarServerObject.GetType Is GetType(CVTimeMember)
                    Return DirectCast(mvarServerObject, Connectors.Olap.CVTimeMember).UniqueName
                Case mvarServerObject.GetType Is GetType(Connectors.Olap.CVMdxMember)
                    Return DirectCast(mvarServerObject, Connectors.Olap.CVMdxMember).UniqueName
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property
#End Region

#Region "Caption"
    ''' <summary>
    ''' Gives a display label. It falls back to String.Empty for dimensions, hierarchies and
    ''' unlisted types.
    ''' </summary>
    Public ReadOnly Property Caption As String
        Get
            Select Case True
                Case mvarServerObject.GetType Is GetType(Connectors.Olap.Dimension)
                    Return String.Empty
                Case mvarServerObject.GetType Is GetType(Hierarchy)
                    Return String.Empty
                Case mvarServerObject.GetType Is GetType(Level)
                    Return DirectCast(mvarServerObject, Level).Caption
                Case mvarServerObject.GetType Is GetType(CVMember)
                    Return DirectCast(mvarServerObject, CVMember).Caption
                Case mvarServerObject.GetType Is GetType(Member)
                    Return DirectCast(mvarServerObject, Member).Caption
                Case mvarServerObject.GetType Is GetType(Measure)
                    Return DirectCast(mvarServerObject, Measure).Caption
                Case mvarServerObject.GetType Is GetType(MeasureGroup)
                    Return DirectCast(mvarServerObject, MeasureGroup).Caption
                Case mvarServerObject.GetType Is GetType(KPIMember)
                    Return DirectCast(mvarServerObject, KPIMember).Caption
                Case mvarServerObject.GetType Is GetType(Olap.Data.PivotMember)
                    Return DirectCast(mvarServerObject, Olap.Data.PivotMember).Caption
                Case mvarServerObject.GetType Is GetType(Olap.Data.PivotMeasure)
                    Return DirectCast(mvarServerObject, Olap.Data.PivotMeasure).Caption
                ' Calculated members, calculated sets and named sets have no Caption here, so
                ' their Name is used as the label.
                Case mvarServerObject.GetType Is GetType(CalculatedMember)
                    Return DirectCast(mvarServerObject, CalculatedMember).Name
                Case mvarServerObject.GetType Is GetType(CalculatedSet)
                    Return DirectCast(mvarServerObject, CalculatedSet).Name
                Case mvarServerObject.GetType Is GetType(NamedSet)
                    Return DirectCast(mvarServerObject, NamedSet).Name
                Case mvarServerObject.GetType Is GetType(Connectors.Olap.CVRangeMember)
                    Return DirectCast(mvarServerObject, Connectors.Olap.CVRangeMember).Caption
                Case mvarServerObject.GetType Is GetType(CVTimeMember)
                    Return DirectCast(mvarServerObject, Connectors.Olap.CVTimeMember).Caption
                ' An MDX member is always labelled with the fixed text "MDX", whatever expression
                ' it holds.
                Case mvarServerObject.GetType Is GetType(Connectors.Olap.CVMdxMember)
                    Return "MDX"
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property
#End Region

#Region "Server Object"
    ''' <summary>
    ''' Exposes the wrapped object itself rather than a copy. Changes made through it are therefore
    ''' seen by this wrapper.
    ''' </summary>
    Public ReadOnly Property ServerObject() As Object
        Get
            Return mvarServerObject
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Mirrors the flag set by Extract. Clone uses it to decide between a copy and Nothing.
    ''' </summary>
    Public ReadOnly Property IsValidObject As Boolean
        Get
            Return mvarIsValidObject
        End Get
    End Property
#End Region


#End Region

    ''' <summary>
    ''' Builds the copy by running the stored object through the public constructor again, so the
    ''' kind and flag are recomputed and a new ID is issued.
    ''' </summary>
    Public Function Clone() As ParserObject
        If ServerObject Is Nothing Then Return Nothing
        ' This copies only the reference to the server object. The original and the clone
        ' therefore share it.
        Dim clonedObject As Object = ServerObject
        Dim tmp As New ParserObject(clonedObject)
        If tmp Is Nothing Then Return Nothing
        ' A wrapped dimension produces a wrapper whose flag is False, so Clone returns Nothing for
        ' it.
        If tmp.IsValidObject Then
            Return tmp
        Else
            Return Nothing
        End If
    End Function
#Region "GetXMLString"


    ''' <summary>
    ''' Serialises the wrapped object as a small XML fragment whose root element is named after its
    ''' kind. Each value is written inside CDATA, and an unlisted type yields String.Empty.
    ''' </summary>
    Public Function GetXMLString() As String
        Dim SB As StringBuilder
        ' Each branch that handles a type builds its own fragment and returns from inside the
        ' Select. Only a branch with no body, or an unlisted type, reaches the final Return.
        Select Case True
            Case mvarServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Dimension)
                SB = New StringBuilder("<Dimension>")
                ' This assignment converts from Object implicitly, so it depends on the object
                ' being the type just tested.
                Dim Obj As Connectors.Olap.Dimension = mvarServerObject
                ' The VB Replace call inserts the value in place of the XXX placeholder. For
                ' example, a level named Year yields the element Name with the text Year inside
                ' CDATA.
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                SB.Append("</Dimension>")
                Return SB.ToString()
            Case mvarServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                SB = New StringBuilder("<Hierarchy>")
                Dim Obj As Connectors.Olap.Hierarchy = mvarServerObject
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                ' A hierarchy's fragment also records the unique name of its dimension, so the
                ' fragment can be placed without the live object.
                SB.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", Obj.Dimension.UniqueName))
                SB.Append("</Hierarchy>")
                Return SB.ToString()
            Case mvarServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                SB = New StringBuilder("<Level>")
                Dim Obj As Connectors.Olap.Level = mvarServerObject
                ' A level writes its Name, Caption and UniqueName, then the dimension and
                ' hierarchy it belongs to, always in that order.
                SB.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Obj.Name))
                SB.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Obj.Caption))
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                SB.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", Obj.Dimension.UniqueName))
                SB.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", Obj.Hierarchy.UniqueName))
                SB.Append("</Level>")
                Return SB.ToString()
            Case mvarServerObject.GetType Is GetType(CVMember)
                ' A CVMember builds its own XML. This branch must come before the Member branch,
                ' although exact type matching keeps the two apart in any case.
                Return DirectCast(mvarServerObject, CVMember).XMLString
            Case mvarServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                SB = New StringBuilder("<Member>")
                Dim Obj As Connectors.Olap.Member = mvarServerObject
                SB.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Obj.Name))
                SB.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Obj.Caption))
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                SB.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", Obj.Level.UniqueName))
                SB.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", Obj.Dimension.UniqueName))
                SB.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", Obj.Hierarchy.UniqueName))
                SB.Append("</Member>")
                Return SB.ToString()
            Case mvarServerObject.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                SB = New StringBuilder("<Measure>")
                Dim Obj As Connectors.Olap.Measure = mvarServerObject
                SB.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Obj.Caption))
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                SB.Append("</Measure>")
                Return SB.ToString()
            Case mvarServerObject.GetType Is GetType(MeasureGroup)
                SB = New StringBuilder("<MeasureGroup>")
                Dim Obj As MeasureGroup = mvarServerObject
                SB.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Obj.Caption))
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                SB.Append("</MeasureGroup>")
                Return SB.ToString()
            Case mvarServerObject.GetType Is GetType(KPIMember)
                SB = New StringBuilder("<KPIMember>")
                Dim Obj As KPIMember = mvarServerObject
                SB.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Obj.Caption))
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                SB.Append("</KPIMember>")
                Return SB.ToString()
            Case mvarServerObject.GetType Is GetType(Olap.Data.PivotMember)
                SB = New StringBuilder("<PivotMember>")
                Dim Obj As Olap.Data.PivotMember = mvarServerObject
                ' A pivot member has no separate name here, so its Caption fills both the Name and
                ' the Caption element.
                SB.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Obj.Caption))
                SB.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Obj.Caption))
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                SB.Append(Replace("<Level><![CDATA[XXX]]></Level>", "XXX", Obj.Level.UniqueName))
                SB.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", Obj.Level.Dimension.UniqueName))
                SB.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", Obj.Level.Hierarchy.UniqueName))
                ' When member properties exist, only an empty PivotMemberProperties element is
                ' written. The property values themselves are not serialised.
                If Not Obj.PivotMemberProperties Is Nothing AndAlso Obj.PivotMemberProperties.Count > 0 Then
                    SB.Append("<PivotMemberProperties>")
                    SB.Append("</PivotMemberProperties>")
                End If
                SB.Append("</PivotMember>")
                Return SB.ToString()
            ' This case has no body, so a PivotMeasure leaves the Select and the method returns
            ' String.Empty.
            Case mvarServerObject.GetType Is GetType(Olap.Data.PivotMeasure)
            Case mvarServerObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                SB = New StringBuilder("<CalculatedMember>")
                Dim Obj As Cydalio.Connectors.Olap.CalculatedMember = mvarServerObject
                SB.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Obj.Name))
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                SB.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", Obj.Hierarchy.UniqueName))
                SB.Append(Replace("<Expression><![CDATA[XXX]]></Expression>", "XXX", Obj.Expression))
                SB.Append(Replace("<FormatString><![CDATA[XXX]]></FormatString>", "XXX", Obj.FormatString))
                ' SolveOrder is passed straight to Replace, so it depends on an implicit
                ' conversion to text.
                SB.Append(Replace("<SolveOrder><![CDATA[XXX]]></SolveOrder>", "XXX", Obj.SolveOrder))
                ' XmlConvert.ToString writes a Boolean in lowercase, as true or false, so readers
                ' should not expect the forms True or False.
                SB.Append(Replace("<Visible><![CDATA[XXX]]></Visible>", "XXX", Xml.XmlConvert.ToString(Obj.Visible)))
                ' The Parent and ParentUniqueName elements are written only when a parent member
                ' is set. In that case Parent holds the runtime class name of the parent, not its
                ' caption.
                If Not Obj.ParentMember Is Nothing Then
                    SB.Append(Replace("<Parent><![CDATA[XXX]]></Parent>", "XXX", Obj.ParentMember.GetType().Name))
                    SB.Append(Replace("<ParentUniqueName><![CDATA[XXX]]></ParentUniqueName>", "XXX", Obj.ParentUniqueName))
                End If
                SB.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", Obj.Type.ToString()))
                SB.Append("</CalculatedMember>")
                Return SB.ToString()
            Case mvarServerObject.GetType Is GetType(CalculatedSet)
                SB = New StringBuilder("<CalculatedSet>")
                Dim Obj As CalculatedSet = mvarServerObject
                SB.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Obj.Name))
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                SB.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", Obj.Heirarchy.UniqueName))
                SB.Append(Replace("<Expression><![CDATA[XXX]]></Expression>", "XXX", Obj.Expression))
                SB.Append(Replace("<Visible><![CDATA[XXX]]></Visible>", "XXX", Xml.XmlConvert.ToString(Obj.Visible)))
                SB.Append("</CalculatedSet>")
                Return SB.ToString()
            Case mvarServerObject.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)
                SB = New StringBuilder("<NamedSet>")
                Dim Obj As NamedSet = mvarServerObject
                SB.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Obj.Name))
                SB.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Obj.UniqueName))
                SB.Append("<Hierarchies>")
                ' Every hierarchy of the named set is listed here, whereas ParserHierarchy uses
                ' only the first.
                For Each h As Hierarchy In Obj.Heirarchies
                    SB.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", h.UniqueName))
                Next
                SB.Append("</Hierarchies>")
                ' The set's SetExpression is written under the element name Expression, matching
                ' the name the calculated kinds use.
                SB.Append(Replace("<Expression><![CDATA[XXX]]></Expression>", "XXX", Obj.SetExpression))
                SB.Append("</NamedSet>")
                Return SB.ToString()
            ' Range and time members supply their own XMLString, so their format is set by those
            ' types and not here.
            Case mvarServerObject.GetType Is GetType(Connectors.Olap.CVRangeMember)
                Return DirectCast(mvarServerObject, Connectors.Olap.CVRangeMember).XMLString
            Case mvarServerObject.GetType Is GetType(Connectors.Olap.CVTimeMember)
                Return DirectCast(mvarServerObject, Connectors.Olap.CVTimeMember).XMLString
            ' An MDX member stores its expression plus the dimension and hierarchy reached through
            ' its Hierarchy property.
            Case mvarServerObject.GetType Is GetType(CVMdxMember)
                SB = New StringBuilder("<CVMdxMember>")
                Dim Obj As CVMdxMember = mvarServerObject
                SB.Append(Replace("<Mdx><![CDATA[XXX]]></Mdx>", "XXX", Obj.Mdx))
                SB.Append(Replace("<Dimension><![CDATA[XXX]]></Dimension>", "XXX", Obj.Hierarchy.Dimension.UniqueName))
                SB.Append(Replace("<Hierarchy><![CDATA[XXX]]></Hierarchy>", "XXX", Obj.Hierarchy.UniqueName))
                SB.Append("</CVMdxMember>")
                Return SB.ToString()
        End Select
        ' Returned for a PivotMeasure and for any type that matches no Case.
        Return String.Empty

    End Function
#End Region
End Class
End Namespace
