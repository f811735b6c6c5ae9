' Holds one parameter of a query (its name, prompt, default and current values, mode enums,
' substitution lists and queries, and linked parameter names) and turns it into XML text and back.
' BuildString writes a flat fragment whose root element is named after the class and whose values
' sit in CDATA sections. ParserXMLNode reads those same child elements back by name onto an
' existing instance. The string getters turn Nothing into String.Empty and the collection getters
' create empty objects on first read, so BuildString always gets values to write. The instance is
' bound to its IQuery at construction and cannot be rebound.
Imports Cydalio.Common
Imports System.ComponentModel
Imports System.Xml
Public Class PivotParameter
    Implements IPivotParameter


#Region " Properties "

    ''' <summary>
    ''' Assigned only by the constructor; CommandText reads through it, so an instance built with
    ''' Nothing throws NullReferenceException when CommandText is read.
    ''' </summary>
    Private mvarQuery As IQuery
    Public ReadOnly Property Query() As IQuery Implements IPivotParameter.Query
        Get
            Return mvarQuery
        End Get
    End Property

    Public ReadOnly Property CommandText() As String Implements IPivotParameter.CommandText
        Get
            Return mvarQuery.CommandText
        End Get
    End Property

    Private mvarName As String
    Public Property Name() As String Implements IPivotParameter.Name
        Get
            ' A Nothing or empty field is replaced by String.Empty and stored, so callers and
            ' BuildString never receive Nothing even after the setter was given Nothing.
            If String.IsNullOrEmpty(mvarName) Then
                mvarName = String.Empty
            End If
            Return mvarName
        End Get
        Set(ByVal Value As String)
            mvarName = Value
        End Set
    End Property

    Private mvarPrompt As String
    Public Property Prompt() As String Implements IPivotParameter.Prompt
        Get
            If String.IsNullOrEmpty(mvarPrompt) Then
                mvarPrompt = String.Empty
            End If
            Return mvarPrompt
        End Get
        Set(ByVal Value As String)
            mvarPrompt = Value
        End Set
    End Property


    ''' <summary>
    ''' Not part of IPivotParameter, so callers holding only the interface cannot read it. It is set
    ''' by the constructor, or replaced by ParserXMLNode with the ID stored in the XML.
    ''' </summary>
    Private mvarID As String
    Public ReadOnly Property ID() As String
        Get
            ' Fallback for an empty field: a new GUID string is generated once and kept, so
            ' repeated reads return the same value.
            If String.IsNullOrEmpty(mvarID) Then
                mvarID = Common.Strings.GuidHelper.GetGUID(False, True)
            End If
            Return mvarID
        End Get
    End Property

    Private mvarDefaultValue As String
    Public Property DefaultValue() As String Implements IPivotParameter.DefaultValue
        Get
            If String.IsNullOrEmpty(mvarDefaultValue) Then
                mvarDefaultValue = String.Empty
            End If
            Return mvarDefaultValue
        End Get
        Set(ByVal Value As String)
            mvarDefaultValue = Value
        End Set
    End Property

    Private mvarCurrentValue As String
    Public Property CurrentValue() As String Implements IPivotParameter.CurrentValue
        Get
            If String.IsNullOrEmpty(mvarCurrentValue) Then
                mvarCurrentValue = String.Empty
            End If
            Return mvarCurrentValue

        End Get
        Set(ByVal Value As String)
            mvarCurrentValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0 and has no range check. BuildString writes it with XmlConvert.ToString and
    ''' ParserXMLNode reads it with XmlConvert.ToInt32, so the text is culture-independent in both
    ''' directions.
    ''' </summary>
    Private mvarStartPosition As Integer
    Public Property StartPosition() As Integer Implements IPivotParameter.StartPosition
        Get
            Return mvarStartPosition
        End Get
        Set(ByVal Value As Integer)
            mvarStartPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' Has no initializer, so it starts at the enum's zero value until it is set or parsed.
    ''' </summary>
    Private mvarSubstituteMode As PivotParameterSubstituteEnum
    Public Property SubstituteMode() As PivotParameterSubstituteEnum Implements IPivotParameter.SubstituteMode
        Get
            Return mvarSubstituteMode
        End Get
        Set(ByVal Value As PivotParameterSubstituteEnum)
            mvarSubstituteMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Starting at ParamDefaultNone means a new instance writes neither a DefaultList nor a
    ''' DefaultQuery element in BuildString.
    ''' </summary>
    Private mvarDefaultMode As PivotParameterDefaultEnum = PivotParameterDefaultEnum.ParamDefaultNone
    Public Property DefaultMode() As PivotParameterDefaultEnum Implements IPivotParameter.DefaultMode
        Get
            Return mvarDefaultMode
        End Get
        Set(ByVal Value As PivotParameterDefaultEnum)
            mvarDefaultMode = Value
        End Set
    End Property

    Private mvarAvailableMode As PivotParameterAvailableEnum = PivotParameterAvailableEnum.ParamAvailableNone
    Public Property AvailableMode() As PivotParameterAvailableEnum Implements IPivotParameter.AvailableMode
        Get
            Return mvarAvailableMode
        End Get
        Set(ByVal Value As PivotParameterAvailableEnum)
            mvarAvailableMode = Value
        End Set
    End Property

    Private mvarItem As PivotParameterItemEnum
    Public Property Item() As PivotParameterItemEnum Implements IPivotParameter.Item
        Get
            Return mvarItem
        End Get
        Set(ByVal Value As PivotParameterItemEnum)
            mvarItem = Value
        End Set
    End Property

    Private mvarType As PivotParameterTypeEnum
    Public Property Type() As PivotParameterTypeEnum Implements IPivotParameter.Type
        Get
            Return mvarType
        End Get
        Set(ByVal Value As PivotParameterTypeEnum)
            mvarType = Value
        End Set
    End Property

    ''' <summary>
    ''' Created empty on first read. BuildString writes its items only when DefaultMode is
    ''' ParamDefaultList, so entries added under another mode are not serialized.
    ''' </summary>
    Private mvarDefaultList As PivotParameterSubstitutionList
    Public Property DefaultList() As PivotParameterSubstitutionList Implements IPivotParameter.DefaultList
        Get
            If mvarDefaultList Is Nothing Then
                mvarDefaultList = New PivotParameterSubstitutionList
            End If
            Return mvarDefaultList
        End Get
        Set(ByVal Value As PivotParameterSubstitutionList)
            mvarDefaultList = Value
        End Set
    End Property

    Private mvarDefaultQuery As PivotParameterSubstitutionQuery
    Public Property DefaultQuery() As PivotParameterSubstitutionQuery Implements IPivotParameter.DefaultQuery
        Get
            ' Because this getter never returns Nothing, the IsNot Nothing test in BuildString
            ' always passes once DefaultMode is ParamDefaultQuery.
            If mvarDefaultQuery Is Nothing Then
                mvarDefaultQuery = New PivotParameterSubstitutionQuery
            End If
            Return mvarDefaultQuery
        End Get
        Set(ByVal Value As PivotParameterSubstitutionQuery)
            mvarDefaultQuery = Value
        End Set
    End Property

    Private mvarAvailableList As PivotParameterSubstitutionList
    Public Property AvailableList() As PivotParameterSubstitutionList Implements IPivotParameter.AvailableList
        Get
            If mvarAvailableList Is Nothing Then
                mvarAvailableList = New PivotParameterSubstitutionList
            End If
            Return mvarAvailableList
        End Get
        Set(ByVal Value As PivotParameterSubstitutionList)
            mvarAvailableList = Value
        End Set
    End Property

    Private mvarAvailableQuery As PivotParameterSubstitutionQuery
    Public Property AvailableQuery() As PivotParameterSubstitutionQuery Implements IPivotParameter.AvailableQuery
        Get
            If mvarAvailableQuery Is Nothing Then
                mvarAvailableQuery = New PivotParameterSubstitutionQuery
            End If
            Return mvarAvailableQuery
        End Get
        Set(ByVal Value As PivotParameterSubstitutionQuery)
            mvarAvailableQuery = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only with no setter, so callers fill the collection returned by the getter, which is
    ''' created on first access.
    ''' </summary>
    Private mvarLinkedParameters As Common.Strings.CVStrings
    Public ReadOnly Property LinkedParameters() As Common.Strings.CVStrings Implements IPivotParameter.LinkedParameters
        Get
            If mvarLinkedParameters Is Nothing Then
                mvarLinkedParameters = New Common.Strings.CVStrings
            End If
            Return mvarLinkedParameters
        End Get
    End Property

#End Region

#Region " Constructors "

    Public Sub New(ByVal MyQuery As IQuery)
        mvarQuery = MyQuery
        ' Assigning the GUID here gives each new instance an identity before any XML is read;
        ' ParserXMLNode later overwrites it to keep the stored identity.
        mvarID = Common.Strings.GuidHelper.GetGUID(False, True)
    End Sub

#End Region

#Region " ParserXMLNode "

    ''' <summary>
    ''' Returns True only when every required element was read. Name, Prompt and ID must each exist
    ''' and be non-empty, and DefaultValue and CurrentValue must exist, or the method returns False. Fields
    ''' read before the failing element keep their new values, so a False result can leave this
    ''' instance partly overwritten.
    ''' </summary>
    Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean

        ' Any exception is swallowed and the method falls through to Return False. Examples are a
        ' Nothing MySourceNode, or StartPosition text such as "abc" that XmlConvert.ToInt32
        ' rejects.
        Try
            Dim vnode As XmlNode = Nothing

            ' Evaluate Name
            vnode = MySourceNode.SelectSingleNode("Name")
            ' SelectSingleNode with a bare name matches only a direct child element with exactly
            ' that case-sensitive name, so the XML from BuildString is matched regardless of
            ' element order.
            If vnode Is Nothing Then
                Return False
            End If
            If String.IsNullOrEmpty(vnode.InnerText) Then
                Return False
            End If
            ' Fields are written as soon as each element passes its check, which is why an early
            ' Return False leaves earlier fields changed.
            mvarName = vnode.InnerText

            ' Evaluate Prompt
            vnode = MySourceNode.SelectSingleNode("Prompt")
            If vnode Is Nothing Then
                Return False
            End If
            If String.IsNullOrEmpty(vnode.InnerText) Then
                Return False
            End If
            mvarPrompt = vnode.InnerText

            ' Evaluate DefaultValue
            vnode = MySourceNode.SelectSingleNode("DefaultValue")
            If vnode Is Nothing Then
                Return False
            End If
            ' Unlike Name and Prompt, an empty element is accepted here: <DefaultValue/> stores ""
            ' and parsing continues.
            mvarDefaultValue = vnode.InnerText

            ' Evaluate CurrentValue
            vnode = MySourceNode.SelectSingleNode("CurrentValue")
            If vnode Is Nothing Then
                Return False
            End If
            mvarCurrentValue = vnode.InnerText

            ' Evaluate ID
            vnode = MySourceNode.SelectSingleNode("ID")
            If vnode Is Nothing Then
                Return False
            End If
            If String.IsNullOrEmpty(vnode.InnerText) Then
                Return False
            End If
            ' Replacing the constructor's GUID lets a BuildString then ParserXMLNode round trip
            ' keep the same ID.
            mvarID = vnode.InnerText

            ' Evaluate SubstituteMode
            vnode = MySourceNode.SelectSingleNode("SubstituteMode")
            ' This and the following mode elements are optional. A missing or empty element keeps
            ' the field's current value, and the text is converted by the PivotParameterBuilder
            ' helper.
            If vnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(vnode.InnerText) Then
                mvarSubstituteMode = PivotParameterBuilder.GetPivotParameterSubstituteString(vnode.InnerText)
            End If

            ' Evaluate Type
            vnode = MySourceNode.SelectSingleNode("Type")
            If vnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(vnode.InnerText) Then
                mvarType = PivotParameterBuilder.GetPivotParameterTypeString(vnode.InnerText)
            End If

            ' Evaluate Item
            vnode = MySourceNode.SelectSingleNode("Item")
            If vnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(vnode.InnerText) Then
                mvarItem = PivotParameterBuilder.GetPivotParameterItemString(vnode.InnerText)
            End If

            ' Evaluate DefaultMode
            vnode = MySourceNode.SelectSingleNode("DefaultMode")
            If vnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(vnode.InnerText) Then
                mvarDefaultMode = PivotParameterBuilder.GetPivotParameterDefaultString(vnode.InnerText)
            End If

            ' Evaluate AvailableMode
            vnode = MySourceNode.SelectSingleNode("AvailableMode")
            If vnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(vnode.InnerText) Then
                mvarAvailableMode = PivotParameterBuilder.GetPivotParameterAvailableString(vnode.InnerText)
            End If

            ' Evaluate StartPosition
            vnode = MySourceNode.SelectSingleNode("StartPosition")
            If vnode IsNot Nothing AndAlso Not String.IsNullOrEmpty(vnode.InnerText) Then
                ' A StartPosition such as "1,000" makes XmlConvert.ToInt32 throw; the Catch then
                ' returns False after every earlier field has already been overwritten.
                mvarStartPosition = XmlConvert.ToInt32(vnode.InnerText)
            End If

            Select Case mvarDefaultMode
                Case PivotParameterDefaultEnum.ParamDefaultNone
                Case PivotParameterDefaultEnum.ParamDefaultList
                Case PivotParameterDefaultEnum.ParamDefaultQuery
            End Select

            Select Case mvarAvailableMode
                Case PivotParameterAvailableEnum.ParamAvailableNone
                Case PivotParameterAvailableEnum.ParamAvailableList
                Case PivotParameterAvailableEnum.ParamAvailableQuery
            End Select

            ' True is reached only after all five required elements were read and no conversion
            ' threw.
            Return True

        Catch ex As Exception

        End Try

        Return False

    End Function

#End Region

#Region " BuildString "

    ''' <summary>
    ''' Builds the text by hand rather than through an XmlWriter. Each value is put into a template
    ''' by Replace and wrapped in CDATA, so characters such as &lt; or &amp; need no escaping. There
    ''' is no XML declaration. Name "Region" and Prompt "Pick" give a string beginning
    ''' "&lt;PivotParameter&gt;&lt;Name&gt;&lt;![CDATA[Region]]&gt;&lt;/Name&gt;&lt;Prompt&gt;&lt;![CDATA[Pick]]&gt;&lt;/Prompt&gt;".
    ''' </summary>
    Public Function BuildString() As String

        Dim result As String
        Dim vbuilder As Text.StringBuilder

        vbuilder = New Text.StringBuilder(String.Empty)

        ' Start
        vbuilder.Append(Replace("<tag>", "tag", GetType(PivotParameter).Name))

        ' Values
        vbuilder.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Me.Name))
        ' These go through the property getters, not the fields, so Nothing values are written as
        ' empty CDATA sections.
        vbuilder.Append(Replace("<Prompt><![CDATA[XXX]]></Prompt>", "XXX", Me.Prompt))
        vbuilder.Append(Replace("<DefaultValue><![CDATA[XXX]]></DefaultValue>", "XXX", Me.DefaultValue))
        vbuilder.Append(Replace("<CurrentValue><![CDATA[XXX]]></CurrentValue>", "XXX", Me.CurrentValue))
        ' The five required elements that ParserXMLNode checks are always written first, so the
        ' output of this method meets its required-element rule.
        vbuilder.Append(Replace("<ID><![CDATA[XXX]]></ID>", "XXX", Me.ID))
        ' Enum values are written by member name through ToString, for example "ParamDefaultList",
        ' and ParserXMLNode turns those names back into values with the PivotParameterBuilder
        ' converters.
        vbuilder.Append(Replace("<SubstituteMode><![CDATA[XXX]]></SubstituteMode>", "XXX", Me.SubstituteMode.ToString))
        vbuilder.Append(Replace("<Type><![CDATA[XXX]]></Type>", "XXX", Me.Type.ToString))
        vbuilder.Append(Replace("<Item><![CDATA[XXX]]></Item>", "XXX", Me.Item.ToString))
        vbuilder.Append(Replace("<DefaultMode><![CDATA[XXX]]></DefaultMode>", "XXX", Me.DefaultMode.ToString))
        vbuilder.Append(Replace("<AvailableMode><![CDATA[XXX]]></AvailableMode>", "XXX", Me.AvailableMode.ToString))
        ' XmlConvert.ToString writes the integer in invariant form, for example 1500 as "1500",
        ' matching the XmlConvert.ToInt32 read in ParserXMLNode.
        vbuilder.Append(Replace("<StartPosition><![CDATA[XXX]]></StartPosition>", "XXX", XmlConvert.ToString(Me.StartPosition)))

        ' Default
        Select Case Me.DefaultMode

            ' With no default source nothing is written, so the fragment has no DefaultList or
            ' DefaultQuery element.
            Case PivotParameterDefaultEnum.ParamDefaultNone

            Case PivotParameterDefaultEnum.ParamDefaultList
                vbuilder.Append("<DefaultList>")
                ' Each item becomes a List element holding DisplayName and KeyName. An empty list
                ' still produces "<DefaultList></DefaultList>".
                For Each vitem In Me.DefaultList
                    vbuilder.Append("<List>")
                    vbuilder.Append(Replace("<DisplayName><![CDATA[XXX]]></DisplayName>", "XXX", vitem.DisplayName))
                    vbuilder.Append(Replace("<KeyName><![CDATA[XXX]]></KeyName>", "XXX", vitem.KeyName))
                    vbuilder.Append("</List>")
                Next
                vbuilder.Append("</DefaultList>")

            ' Writes the query text, the data source's ID and the Rule's DisplayName and KeyName.
            ' The getter creates an empty query object if none was set.
            Case PivotParameterDefaultEnum.ParamDefaultQuery
                If Me.DefaultQuery IsNot Nothing Then
                    vbuilder.Append("<DefaultQuery>")
                    vbuilder.Append(Replace("<CommandText><![CDATA[XXX]]></CommandText>", "XXX", Me.DefaultQuery.CommandText))
                    vbuilder.Append(Replace("<DataSourceID><![CDATA[XXX]]></DataSourceID>", "XXX", Me.DefaultQuery.DataSource.DataSourceID))
                    vbuilder.Append("<Rule>")
                    vbuilder.Append(Replace("<DisplayName><![CDATA[XXX]]></DisplayName>", "XXX", Me.DefaultQuery.Rule.DisplayName))
                    vbuilder.Append(Replace("<KeyName><![CDATA[XXX]]></KeyName>", "XXX", Me.DefaultQuery.Rule.KeyName))
                    vbuilder.Append("</Rule>")
                    vbuilder.Append("</DefaultQuery>")
                End If

        End Select

        ' Available
        Select Case Me.AvailableMode

            Case PivotParameterAvailableEnum.ParamAvailableNone

            ' Same layout as the default list, under AvailableList, written only when
            ' AvailableMode is ParamAvailableList.
            Case PivotParameterAvailableEnum.ParamAvailableList
                vbuilder.Append("<AvailableList>")
                For Each vitem In Me.AvailableList
                    vbuilder.Append("<List>")
                    vbuilder.Append(Replace("<DisplayName><![CDATA[XXX]]></DisplayName>", "XXX", vitem.DisplayName))
                    vbuilder.Append(Replace("<KeyName><![CDATA[XXX]]></KeyName>", "XXX", vitem.KeyName))
                    vbuilder.Append("</List>")
                Next
                vbuilder.Append("</AvailableList>")

            ' Same layout as DefaultQuery, under AvailableQuery, taken from AvailableQuery.
            Case PivotParameterAvailableEnum.ParamAvailableQuery
                If Me.AvailableQuery IsNot Nothing Then
                    vbuilder.Append("<AvailableQuery>")
                    vbuilder.Append(Replace("<CommandText><![CDATA[XXX]]></CommandText>", "XXX", Me.AvailableQuery.CommandText))
                    vbuilder.Append(Replace("<DataSourceID><![CDATA[XXX]]></DataSourceID>", "XXX", Me.AvailableQuery.DataSource.DataSourceID))
                    vbuilder.Append("<Rule>")
                    vbuilder.Append(Replace("<DisplayName><![CDATA[XXX]]></DisplayName>", "XXX", Me.AvailableQuery.Rule.DisplayName))
                    vbuilder.Append(Replace("<KeyName><![CDATA[XXX]]></KeyName>", "XXX", Me.AvailableQuery.Rule.KeyName))
                    vbuilder.Append("</Rule>")
                    vbuilder.Append("</AvailableQuery>")
                End If

        End Select

        ' End
        vbuilder.Append(Replace("</tag>", "tag", GetType(PivotParameter).Name))

        ' The closing tag is appended last, so the result is one element whose children are the
        ' scalar values, followed by at most one default section and at most one available
        ' section.
        result = vbuilder.ToString

        Return result

    End Function


#End Region

End Class
