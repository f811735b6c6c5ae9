' Turns one XML node describing a report query item into a level or a measure, exposed through
' read-only properties. The constructor keeps the parent query and the node, then runs
' InitaliseDocument straight away, so every property is ready once New returns. The parser walks
' the node's children. An ID child chooses the item type from its first attribute and fills the
' names from its own children, and an ItemCaption child sets the caption. Any exception is
' swallowed, which leaves IsValid false and keeps whatever fields were set before the failure.
Option Explicit On

Namespace ObjectModel

    Public Class ReportMdxQueryItem

#Region "Class Member Declarations"
        Private mvarReportMdxQuery As ReportMdxQuery
        ''' <summary>
        ''' Stays Unknown unless an ID child's first attribute reads Level or Measure, and an
        ''' Unknown item is never marked valid.
        ''' </summary>
        Private mvarType As ItemTypeEnum = ItemTypeEnum.Unknown
        Private mvarName As String = "", mvarUniqueName As String = "", mvarDimensionName As String = ""
        Private mvarHierarchyName As String = "", mvarHierarchyUniqueName As String = ""
        Private mvarRootNode As System.Xml.XmlNode
        Private mvarIsValid As Boolean
        ''' <summary>
        ''' Has no initialiser, so it starts as Nothing; in VB, Nothing = "" is True, so a missing
        ''' caption fails the check in the same way an empty one does.
        ''' </summary>
        Private mvarCaption As String
        Enum ItemTypeEnum
            Unknown = 0
            Level = 1
            Measure = 2
        End Enum
#End Region
#Region "Constructors and Initalization Code"
        Public Sub New(ByRef MyReportMdxQuery As ReportMdxQuery, ByRef MyNode As System.Xml.XmlNode)
            MyBase.New()
            mvarReportMdxQuery = MyReportMdxQuery
            mvarRootNode = MyNode
            mvarIsValid = False
            InitaliseDocument()
        End Sub

        Private Sub InitaliseDocument()
            Try
                Dim MyChildNode As Xml.XmlNode, MyNode As String, MyPropertyName As String
                Dim MyTag As String, MyName As String
                Dim MyAttributeNode, MyPropertyNode As Xml.XmlNode
                mvarIsValid = False

                ' A null or childless root leaves the item invalid, with every field at its
                ' default.
                If mvarRootNode Is Nothing Then Exit Sub
                If mvarRootNode.ChildNodes Is Nothing Then Exit Sub
                If mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub
                For Each MyChildNode In mvarRootNode.ChildNodes
                    MyNode = MyChildNode.Name
                    ' A prefixed element's Name carries the prefix, so its LocalName is used
                    ' instead; for example, "x:ID" is compared as "ID".
                    If Not (MyChildNode.Prefix Is Nothing OrElse MyChildNode.Prefix = "") Then
                        If Not (MyChildNode.LocalName Is Nothing OrElse MyChildNode.LocalName = "") Then
                            MyNode = MyChildNode.LocalName
                        End If
                    End If
                    ' Both sides are upper-cased, so tag matching ignores case: "Id" or
                    ' "itemcaption" still match.
                    MyTag = MyNode.ToUpper
                    If MyTag = "ID".ToUpper Then
                        ' These checks leave the whole parse, not just this child, so fields set
                        ' by earlier children stay filled while IsValid stays false.
                        If MyChildNode.Attributes Is Nothing Then Exit Sub
                        If MyChildNode.Attributes.Count <= 0 Then Exit Sub
                        If MyChildNode.ChildNodes Is Nothing Then Exit Sub
                        If MyChildNode.ChildNodes.Count <= 0 Then Exit Sub
                        ' Only the first attribute is read, whatever its name, and its text picks
                        ' the branch below.
                        MyAttributeNode = MyChildNode.Attributes(0)
                        MyName = MyAttributeNode.InnerText.ToUpper
                        Select Case MyName
                            Case "Level".ToUpper
                                mvarType = ItemTypeEnum.Level
                                For Each MyPropertyNode In MyChildNode.ChildNodes
                                    ' Uses the full Name rather than LocalName, so a prefixed
                                    ' property element such as "x:LevelName" matches no case.
                                    MyPropertyName = MyPropertyNode.Name.ToUpper
                                    Select Case MyPropertyName
                                        Case "DimensionName".ToUpper
                                            mvarDimensionName = MyPropertyNode.InnerText
                                        Case "UniqueName".ToUpper
                                            mvarUniqueName = MyPropertyNode.InnerText
                                        Case "HierarchyUniqueName".ToUpper
                                            mvarHierarchyUniqueName = MyPropertyNode.InnerText
                                        Case "HierarchyName".ToUpper
                                            mvarHierarchyName = MyPropertyNode.InnerText
                                        Case "LevelName".ToUpper
                                            ' LevelName and MeasureName both fill the same Name
                                            ' field, so Name holds whichever type's name was
                                            ' parsed.
                                            mvarName = MyPropertyNode.InnerText
                                    End Select
                                Next
                            Case "Measure".ToUpper
                                mvarType = ItemTypeEnum.Measure
                                For Each MyPropertyNode In MyChildNode.ChildNodes
                                    MyPropertyName = MyPropertyNode.Name.ToUpper
                                    Select Case MyPropertyName
                                        Case "MeasureName".ToUpper
                                            mvarName = MyPropertyNode.InnerText
                                        Case "UniqueName".ToUpper
                                            mvarUniqueName = MyPropertyNode.InnerText
                                    End Select
                                Next
                        End Select
                    Else
                        Select Case MyTag
                            Case "ItemCaption".ToUpper
                                mvarCaption = MyChildNode.InnerText
                            Case "BackColor".ToUpper, "ForeColor".ToUpper, _
                                "FontFamily".ToUpper, "FontSize".ToUpper, "FontWeight".ToUpper, _
                                "FontStyle".ToUpper, "FontDecoration".ToUpper, _
                                "FormattedValue".ToUpper, "FormatString".ToUpper, "DisplayFolder".ToUpper, "UniqueName".ToUpper, "Key".ToUpper
                        End Select
                    End If
                Next
                ' All four checks must pass for validity; for example, a Measure with MeasureName
                ' and UniqueName but no ItemCaption stays invalid.
                If mvarType = ItemTypeEnum.Unknown Then Exit Sub
                If mvarName = "" Then Exit Sub
                If mvarUniqueName = "" Then Exit Sub
                If mvarCaption = "" Then Exit Sub
                mvarIsValid = True
            Catch ex As Exception
                'OK...
            End Try
        End Sub
#End Region
#Region "Properties"

        Public ReadOnly Property Type() As ItemTypeEnum
            Get
                Return mvarType
            End Get
        End Property

        ''' <summary>
        ''' Set only at the end of a parse that finished without an exception and passed the type,
        ''' name, unique-name and caption checks.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                Return mvarIsValid
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return mvarName
            End Get
        End Property

        Public ReadOnly Property UniqueName() As String
            Get
                Return mvarUniqueName
            End Get
        End Property

        ''' <summary>
        ''' Filled only for Level items; for a Measure it stays "", and the same holds for both
        ''' hierarchy properties.
        ''' </summary>
        Public ReadOnly Property DimensionName() As String
            Get
                Return mvarDimensionName
            End Get
        End Property

        Public ReadOnly Property HierarchyName() As String
            Get
                Return mvarHierarchyName
            End Get
        End Property

        Public ReadOnly Property HierarchyUniqueName() As String
            Get
                Return mvarHierarchyUniqueName
            End Get
        End Property


        ''' <summary>
        ''' Returns the query passed to the constructor, which the parse itself never reads.
        ''' </summary>
        Public ReadOnly Property ReportMdxQuery() As ReportMdxQuery
            Get
                Return mvarReportMdxQuery
            End Get
        End Property

#End Region
    End Class

End Namespace
