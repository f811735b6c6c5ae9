' Holds one conditional rule attached to a measure: paired font, back color, fore color and value
' settings, a connector, two style strings and enabled and exclude-empty flags. BuildString writes
' the rule as a <PivotException> XML fragment with one CDATA element per setting, and
' ParserXMLNode reads the same child elements back from such a node. The constructor gives every
' instance a generated Name and ID. The read-only ID also feeds the four Min/Max names. Clone
' builds a copy with the same measure and ID.
Imports System.Text
Imports System.Xml
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Strings

Namespace Olap.Data
    Public Class PivotException
        Implements IPivotException

#Region "Attributes"
        ''' <summary>
        ''' Each visual setting comes as an unsuffixed and a "2" suffixed pair typed as Object, so
        ''' Nothing can stand for "not set"; for Value and Value2 BuildString writes Nothing as an
        ''' empty element.
        ''' </summary>
        Private mvarFont As Object
        Private mvarFont2 As Object
        Private mvarBackColor As Object
        Private mvarBackColor2 As Object
        Private mvarForeColor As Object
        Private mvarForeColor2 As Object
        Private mvarValue As Object
        Private mvarValue2 As Object
        ''' <summary>
        ''' Not set by the constructor, so a new instance starts with False until a setter or
        ''' ParserXMLNode changes it.
        ''' </summary>
        Private mvarExcludeEmptyCells As Boolean
        Private mvarIsEnabled As Boolean
        Private mvarName As String
        Private mvarConnector As PivotExceptionConnector
        ''' <summary>
        ''' Assigned a GUID in the constructor; Clone overwrites it directly so the copy keeps the
        ''' source's identity.
        ''' </summary>
        Private mvarID As String
        'Member a la measure que se aplica la excepcion
        Private mvarMeasureName As String
        Private mvarStyle1 As String
        Private mvarStyle2 As String
#End Region

        ''' <summary>
        ''' Created lazily by the ExceptionCells property; neither the constructor nor Clone sets
        ''' it, so a clone gets its own empty collection on first access.
        ''' </summary>
        Private mvarExceptionCells As ExceptionCells

        Public Sub New(ByVal MyMeasureName As String)
            ' Name and ID get separate GetGUID calls, so a fresh instance's default Name is a
            ' different string from its ID.
            mvarName = GuidHelper.GetGUID(False, True)
            mvarID = GuidHelper.GetGUID(False, True)
            mvarFont = Nothing
            mvarFont2 = Nothing
            mvarBackColor = Nothing
            mvarBackColor2 = Nothing
            mvarForeColor = Nothing
            mvarForeColor2 = Nothing
            mvarValue = Nothing
            mvarValue2 = Nothing
            mvarConnector = PivotExceptionConnector.PEC_None
            mvarMeasureName = MyMeasureName
            mvarIsEnabled = True
            mvarStyle1 = String.Empty

            mvarStyle2 = String.Empty
        End Sub

        ''' <summary>
        ''' Element order here matches the order ParserXMLNode reads them, and the same eight
        ''' elements appear in both.
        ''' </summary>
        Public Function BuildString() As String
            Dim mySB As StringBuilder

            mySB = New StringBuilder(String.Empty)
            mySB.Append("<PivotException>")

            ' Wrapping each value in CDATA lets names and style text containing characters such as
            ' < or & go into the XML without entity escaping.
            mySB.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Me.Name))
            ' Enum ToString writes the member name, e.g. "PEC_None"; ParserXMLNode turns that text
            ' back into the enum through CVEnumBuilder.
            mySB.Append(Replace("<Connector><![CDATA[XXX]]></Connector>", "XXX", Me.Connector.ToString))
            mySB.Append(Replace("<Style1><![CDATA[XXX]]></Style1>", "XXX", Me.Style1))
            mySB.Append(Replace("<Style2><![CDATA[XXX]]></Style2>", "XXX", Me.Style2))
            ' XmlConvert writes lowercase "true" or "false", which XmlConvert.ToBoolean accepts
            ' when the fragment is parsed again.
            mySB.Append(Replace("<IsEnabled><![CDATA[XXX]]></IsEnabled>", "XXX", XmlConvert.ToString(Me.IsEnabled)))
            mySB.Append(Replace("<ExcludeEmptyCells><![CDATA[XXX]]></ExcludeEmptyCells>", "XXX", XmlConvert.ToString(Me.ExcludeEmptyCells)))

            ' An unset value becomes an empty element; on parse, empty text is skipped, so the
            ' field stays Nothing in a freshly constructed instance.
            If Me.Value Is Nothing Then
                mySB.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", String.Empty))
            Else
                ' CDbl widens any numeric value first, e.g. an Integer 5 becomes 5.0 and is
                ' written as "5"; XmlConvert uses invariant formatting, so 1.5 is written "1.5"
                ' whatever the current culture.
                mySB.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", XmlConvert.ToString(CDbl(Me.Value))))
            End If

            If Me.Value2 Is Nothing Then
                mySB.Append(Replace("<Value2><![CDATA[XXX]]></Value2>", "XXX", String.Empty))
            Else
                mySB.Append(Replace("<Value2><![CDATA[XXX]]></Value2>", "XXX", XmlConvert.ToString(CDbl(Me.Value2))))
            End If

            mySB.Append("</PivotException>")

            BuildString = mySB.ToString
        End Function

        ''' <summary>
        ''' Name and Connector are required: a missing or empty one returns False. Every other
        ''' element is optional and, when absent or empty, leaves the current field value untouched.
        ''' Fields assigned before a failure stay changed, so a False result can leave the instance
        ''' partly updated.
        ''' </summary>
        Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
            Dim mvarNode As XmlNode = Nothing

            Try

                ' The XPath is relative, so the caller must pass the <PivotException> element
                ' itself, not its parent.
                mvarNode = MySourceNode.SelectSingleNode("Name")
                If mvarNode Is Nothing Then
                    Return False
                End If
                If String.IsNullOrEmpty(mvarNode.InnerText) Then
                    Return False
                Else
                    mvarName = mvarNode.InnerText
                End If

                mvarNode = MySourceNode.SelectSingleNode("Connector")
                If mvarNode Is Nothing Then
                    Return False
                End If
                If String.IsNullOrEmpty(mvarNode.InnerText) Then
                    Return False
                Else
                    ' Runs only after the Name check has passed, so Name is already overwritten if
                    ' the connector conversion throws.
                    mvarConnector = CVEnumBuilder.GetPivotExceptionConnectorString(mvarNode.InnerText)
                End If

                mvarNode = MySourceNode.SelectSingleNode("Style1")
                If mvarNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarNode.InnerText) Then
                    mvarStyle1 = mvarNode.InnerText
                End If

                mvarNode = MySourceNode.SelectSingleNode("Style2")
                If mvarNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarNode.InnerText) Then
                    mvarStyle2 = mvarNode.InnerText
                End If

                mvarNode = MySourceNode.SelectSingleNode("IsEnabled")
                If mvarNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarNode.InnerText) Then
                    ' Accepts "true", "false", "1" and "0"; any other text raises FormatException,
                    ' which the Catch below turns into False.
                    mvarIsEnabled = XmlConvert.ToBoolean(mvarNode.InnerText)
                End If

                mvarNode = MySourceNode.SelectSingleNode("ExcludeEmptyCells")
                If mvarNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarNode.InnerText) Then
                    mvarExcludeEmptyCells = XmlConvert.ToBoolean(mvarNode.InnerText)
                End If

                mvarNode = MySourceNode.SelectSingleNode("Value")
                If mvarNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarNode.InnerText) Then
                    ' Stored as a boxed Double, so after parsing Value always holds a Double even
                    ' if it was set to another numeric type before serializing.
                    mvarValue = XmlConvert.ToDouble(mvarNode.InnerText)
                End If

                mvarNode = MySourceNode.SelectSingleNode("Value2")
                If mvarNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarNode.InnerText) Then
                    mvarValue2 = XmlConvert.ToDouble(mvarNode.InnerText)
                End If

                Return True
            Catch ex As Exception
                ' Any exception, including a malformed number or boolean, ends parsing with False;
                ' fields read earlier keep their new values.
                Return False
            End Try

        End Function

        Public Property BackColor() As Object Implements IPivotException.BackColor
            Get
                Return mvarBackColor
            End Get
            Set(ByVal Value As Object)
                mvarBackColor = Value
            End Set
        End Property

        Public Property BackColor2() As Object Implements IPivotException.BackColor2
            Get
                Return mvarBackColor2
            End Get
            Set(ByVal Value As Object)
                mvarBackColor2 = Value
            End Set
        End Property

        Public Property ExcludeEmptyCells() As Boolean Implements IPivotException.ExcludeEmptyCells
            Get
                Return mvarExcludeEmptyCells
            End Get
            Set(ByVal Value As Boolean)
                mvarExcludeEmptyCells = Value
            End Set
        End Property

        Public Property Font() As Object Implements IPivotException.Font
            Get
                Return mvarFont
            End Get
            Set(ByVal Value As Object)
                mvarFont = Value
            End Set
        End Property

        Public Property Font2() As Object Implements IPivotException.Font2
            Get
                Return mvarFont2
            End Get
            Set(ByVal Value As Object)
                mvarFont2 = Value
            End Set
        End Property

        Public Property ForeColor() As Object Implements IPivotException.ForeColor
            Get
                Return mvarForeColor
            End Get
            Set(ByVal Value As Object)
                mvarForeColor = Value
            End Set
        End Property

        Public Property ForeColor2() As Object Implements IPivotException.ForeColor2
            Get
                Return mvarForeColor2
            End Get
            Set(ByVal Value As Object)
                mvarForeColor2 = Value
            End Set
        End Property

        Public Property IsEnabled() As Boolean Implements IPivotException.IsEnabled
            Get
                Return mvarIsEnabled
            End Get
            Set(ByVal Value As Boolean)
                mvarIsEnabled = Value
            End Set
        End Property

        ''' <summary>
        ''' The getter normalizes Nothing to an empty string, so BuildString never hands Nothing to
        ''' Replace for the Name element.
        ''' </summary>
        Public Property Name() As String Implements IPivotException.Name
            Get
                If String.IsNullOrEmpty(mvarName) Then
                    mvarName = String.Empty
                End If
                Name = mvarName
            End Get
            Set(ByVal Value As String)
                mvarName = Value
            End Set
        End Property

        Public Property Value() As Object Implements IPivotException.Value
            Get
                Return mvarValue
            End Get
            Set(ByVal Value As Object)
                mvarValue = Value
            End Set
        End Property

        Public Property Value2() As Object Implements IPivotException.Value2
            Get
                Return mvarValue2
            End Get
            Set(ByVal Value As Object)
                mvarValue2 = Value
            End Set
        End Property

        Public Property Connector() As PivotExceptionConnector Implements IPivotException.Connector
            Get
                Return mvarConnector
            End Get
            Set(ByVal Value As PivotExceptionConnector)
                mvarConnector = Value
            End Set
        End Property

        ''' <summary>
        ''' Only the first read after the ID has become empty generates a new value; later reads
        ''' return the same string, which keeps MinName, MaxName and their "2" variants stable.
        ''' </summary>
        Public ReadOnly Property ID() As String Implements IPivotException.ID
            Get
                'Si es null lo crea, sino lo devuelve
                If String.IsNullOrEmpty(mvarID) Then
                    mvarID = GuidHelper.GetGUID(False, True)
                End If

                Return mvarID
            End Get
        End Property

        '*******************************************************************************************
        'En cuanto a los objetos especiales ExceptionMin, ExceptionMin y MaxMin
        'lo unico que se genera automaticamente (para la property Name), es el objeto measure 
        'sus caracteristicas deberan ser definidas por el usuario.
        '*******************************************************************************************

        Public ReadOnly Property MinName() As String
            Get
                ' Each derived name is a fixed prefix plus the ID, e.g. an ID of "abc" gives
                ' "ExceptionMinabc". The four names differ only by prefix and are unique per ID.
                MinName = "ExceptionMin" & Me.ID
            End Get
        End Property

        Public ReadOnly Property MinName2() As String
            Get
                MinName2 = "ExceptionMin2" & Me.ID
            End Get
        End Property

        Public ReadOnly Property MaxName() As String
            Get
                MaxName = "ExceptionMax" & Me.ID
            End Get
        End Property

        Public ReadOnly Property MaxName2() As String
            Get
                MaxName2 = "ExceptionMax2" & Me.ID
            End Get
        End Property

        ''' <summary>
        ''' Fixed at construction with no setter; Clone is the only place shown that passes it on.
        ''' </summary>
        Public ReadOnly Property MeasureName() As String
            Get
                MeasureName = mvarMeasureName
            End Get
        End Property

        ''' <summary>
        ''' Object-typed settings are assigned by reference, so the clone and the source refer to
        ''' the same font, color and value objects.
        ''' </summary>
        Public Function Clone() As PivotException
            Dim NewPivotException As PivotException

            NewPivotException = New PivotException(mvarMeasureName)

            NewPivotException.BackColor = Me.BackColor
            NewPivotException.BackColor2 = Me.BackColor2
            NewPivotException.ExcludeEmptyCells = Me.ExcludeEmptyCells
            NewPivotException.Font = Me.Font
            NewPivotException.Font2 = Me.Font2
            NewPivotException.ForeColor = Me.ForeColor
            NewPivotException.ForeColor2 = Me.ForeColor2
            NewPivotException.IsEnabled = Me.IsEnabled

            ' Copying Name replaces the GUID the constructor generated for the clone.
            NewPivotException.Name = Me.Name

            NewPivotException.Value = Me.Value
            NewPivotException.Value2 = Me.Value2
            NewPivotException.Connector = Me.Connector

            ' Written to the field directly because ID has no setter; sharing the ID means the
            ' clone's MinName and MaxName strings equal the source's.
            NewPivotException.mvarID = Me.ID

            NewPivotException.Style1 = Me.Style1
            NewPivotException.Style2 = Me.Style2

            Clone = NewPivotException
        End Function

        ''' <summary>
        ''' Same normalization as Name: a Nothing style is turned into an empty string on read, so
        ''' BuildString always writes a Style1 element.
        ''' </summary>
        Public Property Style1() As String Implements IPivotException.Style1
            Get
                If String.IsNullOrEmpty(mvarStyle1) Then
                    mvarStyle1 = String.Empty
                End If
                Style1 = mvarStyle1
            End Get
            Set(ByVal Value As String)
                mvarStyle1 = Value
            End Set
        End Property

        Public Property Style2() As String Implements IPivotException.Style2
            Get
                If String.IsNullOrEmpty(mvarStyle2) Then
                    mvarStyle2 = String.Empty
                End If
                Style2 = mvarStyle2
            End Get
            Set(ByVal Value As String)
                mvarStyle2 = Value
            End Set
        End Property

        ''' <summary>
        ''' Built on first read and cached, so every caller after that works on the same collection
        ''' instance.
        ''' </summary>
        Public ReadOnly Property ExceptionCells() As ExceptionCells Implements IPivotException.ExceptionCells
            Get
                If mvarExceptionCells Is Nothing Then
                    mvarExceptionCells = New ExceptionCells
                End If
                Return mvarExceptionCells
            End Get
        End Property
    End Class
End Namespace
