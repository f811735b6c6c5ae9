' Holds one measure of a pivot: its name and formatting, running statistics fed one cell at a
' time, an optional grid of values with descriptive statistics computed over it, and optional
' formatting add-ons (exceptions, segmentation, distribution, data bars, icon sets) that are used
' only when the data type is numeric. Cell values come in through IncreaseCellCount, which keeps
' count, sum, minimum, maximum and average current, and ResetCellCount returns those to their
' starting state. Grid work runs in order: PrepareData, fill Data, then
' PrepareDescriptiveStatistics, before Max or ParentSum are read. BuildString writes the measure
' as XML, and ParserXMLNode reads the same element names back. Most add-on properties create their
' object the first time they are read, so a Nothing test on those getters never shows whether an
' add-on is configured; the Is...Defined properties do that.
Option Explicit On
Option Strict On
Imports Cydalio.Connectors.Olap
Imports System.Text
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Common.Analysis
Imports System.Xml
Imports System.Drawing
Namespace Olap.Data
    ''' <summary>
    ''' Many members implement IPivotMeasure, so the signatures of those members are fixed by that
    ''' interface. Helpers such as Clone, BuildString and PrepareData are only on the class.
    ''' </summary>
    Public Class PivotMeasure
        Implements IPivotMeasure
#Region "Fields"
        Dim mvarName As String
        Dim mvarCaption As String
        ''' <summary>
        ''' The number of cells counted since construction or the last ResetCellCount.
        ''' IncreaseCellCount divides the sum by this value to get the average.
        ''' </summary>
        Dim mvarCellCount As Integer
        Dim mvarColumnCount As Integer
        Dim mvarRowCount As Integer
        Dim mvarTotalSum As Double
        ''' <summary>
        ''' The minimum and maximum start at 1e30 and -1e30 so that the first value passed to
        ''' IncreaseCellCount replaces both. Until that first value arrives, MinValue and MaxValue
        ''' return these starting values.
        ''' </summary>
        Dim mvarMinValue As Double
        Dim mvarMaxValue As Double
        Dim mvarAverageValue As Double
        Dim mvarDataType As DbType
        Dim mvarIsPercent As Boolean
        Dim mvarStyle As String
        Dim mvarFormatString As String
        Dim mvarFormatString2 As String
        Dim mvarCube As Cube
        Dim mvarSeriesCount As Integer
        Dim mvarExceptions As PivotExceptions
        Dim mvarSegmentations As Segmentations
        ''' <summary>
        ''' This is the sum of all the values of the cells
        ''' contributing to the value of the measure. For example in case of a Total Sales measure this will be always
        ''' the grand sales for total company. 
        ''' </summary>
        ''' <remarks></remarks>
        Dim mvarParentSum As Double
        ''' <summary>
        ''' A two-dimensional Double array with 1-based bounds, built by PrepareData. It stays
        ''' Nothing until PrepareData is called.
        ''' </summary>
        Dim mvarData As Array
        ''' <summary>
        ''' Created on first use. It is filled from mvarData only when it is created or when
        ''' PrepareDescriptiveStatistics runs.
        ''' </summary>
        Dim mvarDescriptiveStatistics As DescriptiveStatistics
        Dim mvarIconSetFormatting As IconSetFormatting
        Dim mvarIconSets As IconSets
        Dim mvarSegmentation As Segmentation
        Dim mvarDistribution As IDistributionAnalysis
        ''' <summary>
        ''' Set only by ExtractKPIInfo. The KPI, IsKPITrend and IsKPIStatus properties all read
        ''' through this field.
        ''' </summary>
        Dim mvarKPIMember As KPIMember
        Dim mvarKPI As KPI
        Dim mvarPivotDataBar As PivotDataBar
#End Region
#Region "Constructors"
        ''' <summary>
        ''' Sets the running statistics to the same starting state that ResetCellCount restores. It
        ''' leaves the cube as Nothing, so Hierarchy cannot be read on an instance built with this
        ''' constructor alone.
        ''' </summary>
        Public Sub New()
            mvarCellCount = 0
            mvarIsPercent = False
            mvarRowCount = 0
            mvarMaxValue = -1.0E+30
            mvarMinValue = 1.0E+30
            mvarAverageValue = 0
            mvarTotalSum = 0
            mvarDataType = DbType.Object
            mvarName = ""
            mvarCaption = ""
            mvarColumnCount = 0
            mvarCube = Nothing
            mvarFormatString = String.Empty
            mvarFormatString2 = String.Empty
            mvarStyle = ""


            mvarParentSum = 0


        End Sub
        ''' <summary>
        ''' Copies the scalar settings and the running statistics into a new measure on the same
        ''' cube. Exceptions, segmentation, distribution, data bar and icon-set formatting are
        ''' copied only when the data type is numeric, and each child is cloned with the new measure
        ''' as its owner. Data, descriptive statistics, the KPI link, series count and parent sum
        ''' are not carried over, so the clone has those at their constructor values.
        ''' </summary>
        Public Function Clone() As PivotMeasure
            Dim newObj As New PivotMeasure(mvarCube)
            newObj.mvarName = mvarName
            newObj.mvarCaption = mvarCaption
            newObj.mvarCellCount = mvarCellCount
            newObj.mvarColumnCount = mvarColumnCount
            newObj.mvarRowCount = mvarRowCount
            newObj.mvarTotalSum = mvarTotalSum
            newObj.mvarMinValue = mvarMinValue
            newObj.mvarMaxValue = mvarMaxValue
            newObj.mvarAverageValue = mvarAverageValue
            newObj.mvarDataType = mvarDataType
            newObj.mvarIsPercent = mvarIsPercent
            ' The Style, FormatString and FormatString2 getters turn Nothing into an empty string,
            ' so the copy never holds Nothing in these fields.
            newObj.mvarStyle = Style
            newObj.mvarFormatString = FormatString
            newObj.mvarFormatString2 = FormatString2
            newObj.mvarCube = mvarCube
            If IsNumeric Then
                If IsExceptionDefined Then
                    ' Each exception is cloned and added to the new measure's own collection, so
                    ' changes to the copy do not reach this measure's list.
                    For Each _exception In PivotExceptions
                        newObj.PivotExceptions.Add(_exception.Clone())
                    Next
                End If
                If IsSegmentationDefined Then
                    newObj.mvarSegmentation = mvarSegmentation.Clone(newObj)
                End If
                If IsDistributionDefined Then
                    newObj.mvarDistribution = mvarDistribution.Clone(newObj)
                End If
                If IsDataBarDefined Then
                    newObj.mvarPivotDataBar = mvarPivotDataBar.Clone(newObj)
                End If
                ' Reading IconSetFormattingDefined creates an empty IconSetFormatting on this
                ' source measure if it had none. The check then fails because there are no rules,
                ' and the copy gets no formatting object.
                If IconSetFormattingDefined Then
                    newObj.mvarIconSetFormatting = mvarIconSetFormatting.Clone(newObj)
                End If
            End If
            Return newObj
        End Function

#End Region
        ''' <summary>
        ''' Returns the XML that represents the PivotMeasure.
        ''' </summary>
        Public Function BuildString() As String
            ' Each value goes into a CDATA section through a placeholder template by replacing
            ' XXX. Doubles pass through XmlConvert.ToString, so the text does not depend on the
            ' current culture.
            Dim strBuilder As StringBuilder
            Dim rule As IconSetFormattingRule
            Dim exp As PivotException
            strBuilder = New StringBuilder(String.Empty)
            strBuilder.Append("<PivotMeasure>")
            strBuilder.Append("<Caption><![CDATA[XXX]]></Caption>".Replace("XXX", Caption))
            strBuilder.Append("<Name><![CDATA[XXX]]></Name>".Replace("XXX", Name))
            strBuilder.Append("<FormatString><![CDATA[XXX]]></FormatString>".Replace("XXX", FormatString))
            strBuilder.Append("<FormatString2><![CDATA[XXX]]></FormatString2>".Replace("XXX", FormatString2))
            strBuilder.Append("<Style><![CDATA[XXX]]></Style>".Replace("XXX", Style))
            ' DataType is written as the enum name. ParserXMLNode turns that text back into a
            ' DbType through CVEnumBuilder.
            strBuilder.Append("<DataType><![CDATA[XXX]]></DataType>".Replace("XXX", DataType.ToString))
            ' Every optional block below also requires IsNumeric. A string or date measure
            ' therefore writes only its six scalar elements, even if add-ons were attached to it.
            If IsNumeric AndAlso IsExceptionDefined Then
                strBuilder.Append("<PivotExceptions>")
                For Each exp In PivotExceptions
                    strBuilder.Append(exp.BuildString)
                Next
                strBuilder.Append("</PivotExceptions>")
            End If

            ' The segmentation block writes the type, the simulation flag and ten segment numbers
            ' with ten contributions, lettered A to J, all read from SegementationSimulation.
            If IsNumeric AndAlso IsSegmentationDefined Then
                strBuilder.Append("<Segmentation>")
                strBuilder.Append("<Type><![CDATA[XXX]]></Type>".Replace("XXX", Segmentation.Type.ToString()))
                strBuilder.Append("<Simulation><![CDATA[XXX]]></Simulation>".Replace("XXX", Segmentation.SegementationSimulation.Simulation.ToString))
                strBuilder.Append("<SegmentNumber_A><![CDATA[XXX]]></SegmentNumber_A>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentNumber_A)))
                strBuilder.Append("<SegmentNumber_B><![CDATA[XXX]]></SegmentNumber_B>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentNumber_B)))
                strBuilder.Append("<SegmentNumber_C><![CDATA[XXX]]></SegmentNumber_C>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentNumber_C)))
                strBuilder.Append("<SegmentNumber_D><![CDATA[XXX]]></SegmentNumber_D>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentNumber_D)))
                strBuilder.Append("<SegmentNumber_E><![CDATA[XXX]]></SegmentNumber_E>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentNumber_E)))
                strBuilder.Append("<SegmentNumber_F><![CDATA[XXX]]></SegmentNumber_F>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentNumber_F)))
                strBuilder.Append("<SegmentNumber_G><![CDATA[XXX]]></SegmentNumber_G>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentNumber_G)))
                strBuilder.Append("<SegmentNumber_H><![CDATA[XXX]]></SegmentNumber_H>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentNumber_H)))
                strBuilder.Append("<SegmentNumber_I><![CDATA[XXX]]></SegmentNumber_I>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentNumber_I)))
                strBuilder.Append("<SegmentNumber_J><![CDATA[XXX]]></SegmentNumber_J>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentNumber_J)))
                strBuilder.Append("<SegmentContribution_A><![CDATA[XXX]]></SegmentContribution_A>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentContribution_A)))
                strBuilder.Append("<SegmentContribution_B><![CDATA[XXX]]></SegmentContribution_B>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentContribution_B)))
                strBuilder.Append("<SegmentContribution_C><![CDATA[XXX]]></SegmentContribution_C>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentContribution_C)))
                strBuilder.Append("<SegmentContribution_D><![CDATA[XXX]]></SegmentContribution_D>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentContribution_D)))
                strBuilder.Append("<SegmentContribution_E><![CDATA[XXX]]></SegmentContribution_E>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentContribution_E)))
                strBuilder.Append("<SegmentContribution_F><![CDATA[XXX]]></SegmentContribution_F>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentContribution_F)))
                strBuilder.Append("<SegmentContribution_G><![CDATA[XXX]]></SegmentContribution_G>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentContribution_G)))
                strBuilder.Append("<SegmentContribution_H><![CDATA[XXX]]></SegmentContribution_H>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentContribution_H)))
                strBuilder.Append("<SegmentContribution_I><![CDATA[XXX]]></SegmentContribution_I>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentContribution_I)))
                strBuilder.Append("<SegmentContribution_J><![CDATA[XXX]]></SegmentContribution_J>".Replace("XXX", XmlConvert.ToString(Segmentation.SegementationSimulation.SegmentContribution_J)))
                strBuilder.Append("</Segmentation>")
            End If

            If IsNumeric AndAlso IsDataBarDefined Then
                ' The element names here come from the type names. ParserXMLNode looks up the same
                ' GetType(...).Name, so renaming these classes changes the XML format in both
                ' directions.
                strBuilder.Append("<#Root>".Replace("#Root", GetType(PivotDataBar).Name))
                strBuilder.Append("<Type><![CDATA[XXX]]></Type>".Replace("XXX", PivotDataBar.Type.ToString))
                ' Colors are stored as OLE color integers produced by ColorTranslator.ToOle.
                strBuilder.Append("<Color><![CDATA[XXX]]></Color>".Replace("XXX", ColorTranslator.ToOle(PivotDataBar.Color).ToString))
                strBuilder.Append("<Color2><![CDATA[XXX]]></Color2>".Replace("XXX", ColorTranslator.ToOle(PivotDataBar.Color2).ToString))
                strBuilder.Append("<Gradient><![CDATA[XXX]]></Gradient>".Replace("XXX", PivotDataBar.Gradient.ToString))
                strBuilder.Append("</#Root>".Replace("#Root", GetType(PivotDataBar).Name))
            End If

            ' The icon-set block nests one element per formatting rule inside a rules element.
            ' Each rule element holds its kind, two values with their operators, and a type.
            If IsNumeric AndAlso IconSetFormattingDefined Then
                strBuilder.Append("<#Root>".Replace("#Root", GetType(IconSetFormatting).Name))
                strBuilder.Append("<IconSetsEnum><![CDATA[XXX]]></IconSetsEnum>".Replace("XXX", IconSetFormatting.IconSetsEnum.ToString))
                strBuilder.Append("<IconSetAppliesEnum><![CDATA[XXX]]></IconSetAppliesEnum>".Replace("XXX", IconSetFormatting.IconSetAppliesEnum.ToString))
                strBuilder.Append("<#Root>".Replace("#Root", GetType(IconSetFormattingRules).Name))
                For Each rule In IconSetFormatting.IconSetFormattingRules
                    strBuilder.Append("<#Root>".Replace("#Root", GetType(IconSetFormattingRule).Name))
                    strBuilder.Append("<Rule><![CDATA[XXX]]></Rule>".Replace("XXX", rule.Rule.ToString))
                    strBuilder.Append("<Value1><![CDATA[XXX]]></Value1>".Replace("XXX", XmlConvert.ToString(rule.Value1)))
                    strBuilder.Append("<Operator1><![CDATA[XXX]]></Operator1>".Replace("XXX", rule.Operator1.ToString))
                    strBuilder.Append("<Value2><![CDATA[XXX]]></Value2>".Replace("XXX", XmlConvert.ToString(rule.Value2)))
                    strBuilder.Append("<Operator2><![CDATA[XXX]]></Operator2>".Replace("XXX", rule.Operator2.ToString))
                    strBuilder.Append("<Type><![CDATA[XXX]]></Type>".Replace("XXX", rule.Type.ToString))
                    strBuilder.Append("</#Root>".Replace("#Root", GetType(IconSetFormattingRule).Name))
                Next
                strBuilder.Append("</#Root>".Replace("#Root", GetType(IconSetFormattingRules).Name))
                strBuilder.Append("</#Root>".Replace("#Root", GetType(IconSetFormatting).Name))
            End If

            strBuilder.Append("</PivotMeasure>")
            Return strBuilder.ToString
        End Function
        ''' <summary>
        ''' This function parses the XMLnode containing the definition of the pivot measure.
        ''' </summary>
        Public Function ParserXMLNode(MySourceNode As XmlNode) As Boolean
            ' Caption and Name are required. If either is missing or empty, the method returns
            ' False before any other field is changed. All other elements are optional, and an
            ' absent element leaves the current value as it was. Any exception is caught and
            ' turned into a False result, but fields already assigned before the failure keep
            ' their new values.
            Dim node As XmlNode
            Dim _qcol As PivotMeasure
            Dim _exp As PivotException
            Dim hasmore As Boolean
            Dim loadnode As XmlNode
            Dim _segmentation As Segmentation
            Dim _data_bar As PivotDataBar
            Dim _icon_set_formatting As IconSetFormatting
            Try
                node = Nothing
                node = MySourceNode.SelectSingleNode("Caption")
                If node Is Nothing Then
                    Return False
                End If
                If String.IsNullOrEmpty(CType(node.InnerText, String)) Then
                    Return False
                End If
                mvarCaption = CType(node.InnerText, String)
                node = MySourceNode.SelectSingleNode("Name")
                If node Is Nothing Then
                    Return False
                End If
                If String.IsNullOrEmpty(CType(node.InnerText, String)) Then
                    Return False
                End If
                mvarName = CType(node.InnerText, String)
                node = MySourceNode.SelectSingleNode("FormatString")
                If node IsNot Nothing AndAlso Not String.IsNullOrEmpty(CType(node.InnerText, String)) Then
                    mvarFormatString = CType(node.InnerText, String)
                End If
                node = MySourceNode.SelectSingleNode("FormatString2")
                If node IsNot Nothing AndAlso Not String.IsNullOrEmpty(CType(node.InnerText, String)) Then
                    mvarFormatString2 = CType(node.InnerText, String)
                End If
                node = MySourceNode.SelectSingleNode("DataType")
                If node IsNot Nothing AndAlso Not String.IsNullOrEmpty(CType(node.InnerText, String)) Then
                    ' DataType is read before the add-on sections. The parse itself does not test
                    ' IsNumeric, so add-on sections present in the XML are loaded whatever the
                    ' type.
                    mvarDataType = CVEnumBuilder.GetDataTypeDisplayString(CType(node.InnerText, String))
                End If
                node = MySourceNode.SelectSingleNode("Style")
                If node IsNot Nothing AndAlso Not String.IsNullOrEmpty(CType(node.InnerText, String)) Then
                    mvarStyle = CType(node.InnerText, String)
                End If
                ' Only child elements named after PivotException that have children of their own
                ' are parsed. Parsed exceptions are added to the existing collection, which is not
                ' cleared first, so parsing twice adds them twice.
                node = MySourceNode.SelectSingleNode(GetType(PivotExceptions).Name)
                If node IsNot Nothing AndAlso node.ChildNodes.Count > 0 Then
                    For Each loadnode In node.ChildNodes
                        If loadnode.Name.Equals(GetType(PivotException).Name) AndAlso loadnode.ChildNodes IsNot Nothing AndAlso loadnode.ChildNodes.Count > 0 Then
                            ' Each new exception gets this measure's Name, which is already set at
                            ' this point because Name is parsed earlier.
                            _exp = New PivotException(Name)
                            hasmore = _exp.ParserXMLNode(loadnode)
                            If hasmore Then
                                PivotExceptions.Add(_exp)
                            End If
                        End If
                    Next
                End If
                node = MySourceNode.SelectSingleNode(GetType(Segmentation).Name)
                If node IsNot Nothing AndAlso node.ChildNodes.Count > 0 Then
                    _qcol = Me
                    ' Each add-on is built with this measure as its owner and parses its own
                    ' element. It replaces the current add-on only when its parser returns True,
                    ' so a section that fails to parse leaves the previous add-on in place.
                    _segmentation = New Segmentation(_qcol)
                    hasmore = _segmentation.ParserXMLNode(node)
                    If hasmore Then
                        mvarSegmentation = _segmentation
                    End If
                End If
                node = MySourceNode.SelectSingleNode(GetType(PivotDataBar).Name)
                If node IsNot Nothing AndAlso node.ChildNodes.Count > 0 Then
                    _data_bar = New PivotDataBar(Me)
                    hasmore = _data_bar.ParserXMLNode(node)
                    If hasmore Then
                        mvarPivotDataBar = _data_bar
                    End If
                End If
                node = MySourceNode.SelectSingleNode(GetType(IconSetFormatting).Name)
                If node IsNot Nothing AndAlso node.ChildNodes.Count > 0 Then
                    _icon_set_formatting = New IconSetFormatting(Me)
                    hasmore = _icon_set_formatting.ParserXMLNode(node)
                    If hasmore Then
                        mvarIconSetFormatting = _icon_set_formatting
                    End If
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Runs the parameterless constructor first for the default state, then stores the cube
        ''' that Hierarchy reads.
        ''' </summary>
        Public Sub New(ByRef MyCube As Cube)
            Me.New()
            mvarCube = MyCube
        End Sub
        Public ReadOnly Property Hierarchy As Hierarchy
            Get
                ' Needs mvarCube to be set. This is only true when the measure was built with the
                ' Cube constructor, cloned, or given a cube another way.
                Return mvarCube.MeasureHeirarchy
            End Get
        End Property
        Public ReadOnly Property Average As Double Implements IPivotMeasure.Average
            Get
                Return mvarAverageValue
            End Get
        End Property

        Public Property Caption() As String Implements IPivotMeasure.Caption
            Get
                ' A Nothing caption is stored back as an empty string, so callers always get a
                ' non-null value even after the setter was given Nothing.
                If String.IsNullOrEmpty(mvarCaption) Then
                    mvarCaption = String.Empty
                End If
                Return mvarCaption
            End Get
            Set(ByVal value As String)
                mvarCaption = value
            End Set
        End Property

        Public Property CellCount() As Integer Implements IPivotMeasure.CellCount
            Get
                Return mvarCellCount
            End Get
            Set(ByVal value As Integer)
                ' Negative counts are ignored without an error, so the count keeps its previous
                ' value.
                If value < 0 Then
                    Return
                End If
                mvarCellCount = value
            End Set
        End Property

        Public Property DataType() As System.Data.DbType Implements IPivotMeasure.DataType
            Get
                Return mvarDataType
            End Get
            Set(ByVal value As System.Data.DbType)
                mvarDataType = value
            End Set
        End Property

        Public ReadOnly Property IsExceptionDefined As Boolean Implements IPivotMeasure.IsExceptionDefined
            Get
                ' PivotExceptions creates its collection on first read, so the Nothing branch is
                ' never taken. The result depends only on the count.
                If PivotExceptions Is Nothing Then
                    Return False
                ElseIf PivotExceptions.Count <= 0 Then
                    Return False
                Else
                    Return True
                End If
            End Get
        End Property

        Public Property FormatString() As String Implements IPivotMeasure.FormatString
            Get
                If String.IsNullOrEmpty(mvarFormatString) Then
                    mvarFormatString = String.Empty
                End If
                Return mvarFormatString
            End Get
            Set(ByVal value As String)
                mvarFormatString = value
            End Set
        End Property

        Public Property FormatString2() As String Implements IPivotMeasure.FormatString2
            Get
                If String.IsNullOrEmpty(mvarFormatString2) Then
                    mvarFormatString2 = String.Empty
                End If
                Return mvarFormatString2
            End Get
            Set(ByVal value As String)
                mvarFormatString2 = value
            End Set
        End Property

        ''' <summary>
        ''' This is always False for this class, and the setter ignores its value.
        ''' </summary>
        Public Property IsCalculated() As Boolean Implements IPivotMeasure.IsCalculated
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property

        ''' <summary>
        ''' Updates the statistics for the column.
        ''' </summary>
        ''' <param name="MyCellValue">The value of the cell</param>
        ''' <remarks>mvarMaxValue and mvarMinValue is set based on the passed in cell value</remarks>
        Public Function IncreaseCellCount(Optional ByVal MyCellValue As Double = 0) As Long Implements IPivotMeasure.IncreaseCellCount
            ' Every call counts one cell, even when the optional argument is left at 0. Example:
            ' values 4, 6 and then -2 give count 3, minimum -2, maximum 6, sum 8 and average 8/3.
            ' The return value is the new count.
            mvarCellCount = mvarCellCount + 1
            If MyCellValue < mvarMinValue Then
                mvarMinValue = MyCellValue
            End If
            If MyCellValue > mvarMaxValue Then
                mvarMaxValue = MyCellValue
            End If
            mvarTotalSum += MyCellValue
            ' The count is already at least 1 here. The average is recomputed on every call.
            ' For example, values 4 and 6 give sum 10, count 2 and
            ' average 5. A later value that brings the sum to 0 gives an average of 0.
            If mvarCellCount > 0 Then
                mvarAverageValue = mvarTotalSum / mvarCellCount
            End If
            Return mvarCellCount
        End Function

        Public ReadOnly Property IsBoolean() As Boolean Implements IPivotMeasure.IsBoolean
            Get
                Return mvarDataType = DbType.Boolean
            End Get
        End Property

        Public ReadOnly Property IsDateTime() As Boolean Implements IPivotMeasure.IsDateTime
            Get
                Return mvarDataType = DbType.DateTime
            End Get
        End Property

        ''' <summary>
        ''' Only the eleven listed integer and floating-point DbType values count as numeric. Every
        ''' other type, including the default Object, gives False. That turns off all numeric-only
        ''' add-ons in Clone and BuildString.
        ''' </summary>
        Public ReadOnly Property IsNumeric() As Boolean Implements IPivotMeasure.IsNumeric
            Get
                Dim _isNumeric As Boolean
                If mvarDataType = DbType.Byte Then
                    _isNumeric = True
                ElseIf mvarDataType = DbType.Decimal Then
                    _isNumeric = True
                ElseIf mvarDataType = DbType.Double Then
                    _isNumeric = True
                ElseIf mvarDataType = DbType.Int16 Then
                    _isNumeric = True
                ElseIf mvarDataType = DbType.Int32 Then
                    _isNumeric = True
                ElseIf mvarDataType = DbType.Int64 Then
                    _isNumeric = True
                ElseIf mvarDataType = DbType.SByte Then
                    _isNumeric = True
                ElseIf mvarDataType = DbType.Single Then
                    _isNumeric = True
                ElseIf mvarDataType = DbType.UInt16 Then
                    _isNumeric = True
                ElseIf mvarDataType = DbType.UInt32 Then
                    _isNumeric = True
                ElseIf mvarDataType = DbType.UInt64 Then
                    _isNumeric = True
                Else
                    _isNumeric = False
                End If
                Return _isNumeric
            End Get
        End Property

        Public Property IsPercent() As Boolean Implements IPivotMeasure.IsPercent
            Get
                Return mvarIsPercent
            End Get
            Set(ByVal value As Boolean)
                mvarIsPercent = value
            End Set
        End Property

        Public ReadOnly Property IsString() As Boolean Implements IPivotMeasure.IsString
            Get
                Return mvarDataType = DbType.String
            End Get
        End Property

        ''' <summary>
        ''' This is always False for this class, and the setter ignores its value.
        ''' </summary>
        Public Property IsUserDefined() As Boolean Implements IPivotMeasure.IsUserDefined
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property

        Public ReadOnly Property MaxValue() As Double Implements IPivotMeasure.MaxValue
            Get
                Return mvarMaxValue
            End Get
        End Property

        Public ReadOnly Property MinValue() As Double Implements IPivotMeasure.MinValue
            Get
                Return mvarMinValue
            End Get
        End Property

        Public Property Name() As String Implements IPivotMeasure.Name
            Get
                If String.IsNullOrEmpty(mvarName) Then
                    mvarName = String.Empty
                End If
                Return mvarName
            End Get
            Set(ByVal value As String)
                mvarName = value
            End Set
        End Property

        ''' <summary>
        ''' Restores the running statistics to their constructor state, so the next
        ''' IncreaseCellCount sets the minimum and maximum from its own value. The data grid, the
        ''' descriptive statistics and the add-ons are left unchanged.
        ''' </summary>
        Public Sub ResetCellCount() Implements IPivotMeasure.ResetCellCount
            mvarTotalSum = 0
            mvarCellCount = 0
            mvarMinValue = 1.0E+30
            mvarMaxValue = -1.0E+30
            mvarAverageValue = 0
        End Sub

        Public Property Style() As String Implements IPivotMeasure.Style
            Get
                If String.IsNullOrEmpty(mvarStyle) Then
                    mvarStyle = String.Empty
                End If
                Return mvarStyle
            End Get
            Set(ByVal value As String)
                mvarStyle = value
            End Set
        End Property

        Public ReadOnly Property Sum() As Double Implements IPivotMeasure.Sum
            Get
                Return mvarTotalSum
            End Get
        End Property

        Public Property SeriesCount() As Integer
            Get
                Return mvarSeriesCount
            End Get
            Set(ByVal value As Integer)
                mvarSeriesCount = value
            End Set
        End Property
        ''' <summary>
        ''' A stored non-zero value wins. When the stored value is 0, the sum from
        ''' DescriptiveStatistics is returned instead. That getter creates its object on demand and
        ''' never returns Nothing, so in practice the first test decides. Setting ParentSum to 0
        ''' therefore hands the value back to the statistics.
        ''' </summary>
        Public Property ParentSum() As Double
            Get
                If Not mvarParentSum = 0 OrElse DescriptiveStatistics Is Nothing Then
                    Return mvarParentSum
                Else
                    Return DescriptiveStatistics.Sum
                End If
            End Get
            Set(value As Double)
                mvarParentSum = value
            End Set
        End Property
        Public ReadOnly Property Max As Double
            Get
                ' DescriptiveStatistics creates itself when read, so this returns its Max, which
                ' reflects whatever data was set when it was created or last prepared.
                Return If(DescriptiveStatistics IsNot Nothing, DescriptiveStatistics.Max, 0)
            End Get
        End Property
        Public ReadOnly Property Data As Array
            Get
                Return mvarData
            End Get
        End Property
        ''' <summary>
        ''' Replaces any earlier grid with a new Double array whose indices start at 1 in both
        ''' dimensions. Example: Rows 3 and Columns 2 give indices (1..3, 1..2) and a Length of 6.
        ''' Code that fills Data must use these 1-based indices. The statistics object is not
        ''' refreshed here.
        ''' </summary>
        Public Sub PrepareData(ByVal Rows As Integer, ByVal Columns As Integer)
            Dim arrIndex As Integer()
            Dim arrSizes As Integer()
            mvarData = Nothing
            arrSizes = New Integer(1) {}
            arrSizes(0) = Rows
            arrSizes(1) = Columns
            arrIndex = New Integer(1) {}
            arrIndex(0) = 1
            arrIndex(1) = 1
            mvarData = Array.CreateInstance(GetType(Double), arrSizes, arrIndex)
        End Sub
        ''' <summary>
        ''' Creates the statistics object if needed and then always passes the current grid to it.
        ''' Call this after PrepareData and filling the grid, because the DescriptiveStatistics
        ''' getter loads data only once, when it creates the object.
        ''' </summary>
        Public Sub PrepareDescriptiveStatistics()
            If mvarDescriptiveStatistics Is Nothing Then
                mvarDescriptiveStatistics = New DescriptiveStatistics()
            End If
            If mvarData IsNot Nothing AndAlso mvarData.Length > 0 Then
                mvarDescriptiveStatistics.SetData(mvarData, False)
            End If
        End Sub

        Public ReadOnly Property DescriptiveStatistics As DescriptiveStatistics
            Get
                ' On first access the new statistics object is loaded from the grid if the grid
                ' has cells. Later calls return the same object without reloading, even if
                ' PrepareData has replaced the grid since then.
                If mvarDescriptiveStatistics Is Nothing Then
                    mvarDescriptiveStatistics = New DescriptiveStatistics()
                    If mvarData IsNot Nothing AndAlso mvarData.Length > 0 Then
                        mvarDescriptiveStatistics.SetData(mvarData, False)
                    End If
                End If
                Return mvarDescriptiveStatistics
            End Get
        End Property
        Public ReadOnly Property IconSets As IconSets
            Get
                If mvarIconSets Is Nothing Then
                    mvarIconSets = New IconSets()
                End If
                Return mvarIconSets
            End Get
        End Property
        ''' <summary>
        ''' Reading this property creates an empty formatting object owned by this measure. Code
        ''' that only wants to check whether formatting exists should use IconSetFormattingDefined,
        ''' although that property also creates the object.
        ''' </summary>
        Public Property IconSetFormatting As IconSetFormatting
            Get
                If mvarIconSetFormatting Is Nothing Then
                    mvarIconSetFormatting = New IconSetFormatting(Me)
                End If
                Return mvarIconSetFormatting
            End Get
            Set(value As IconSetFormatting)
                mvarIconSetFormatting = value
            End Set
        End Property

        Public ReadOnly Property IconSetFormattingDefined As Boolean
            Get
                ' The result is True only when at least one rule exists, so formatting with no
                ' rules counts as not defined.
                Return IconSetFormatting.IconSetFormattingRules.Count > 0
            End Get
        End Property

        Public ReadOnly Property PivotExceptions() As PivotExceptions Implements IPivotMeasure.PivotExceptions
            Get
                If mvarExceptions Is Nothing Then
                    mvarExceptions = New PivotExceptions
                End If
                Return mvarExceptions
            End Get
        End Property
        Public Sub ResetExceptions() Implements IPivotMeasure.ResetExceptions

        End Sub
        ''' <summary>
        ''' Proposes the lowest free name of the form "Highlight n", comparing names without regard
        ''' to case. Example: with existing names "highlight 1" and "Highlight 2", the loop finds 1
        ''' taken and then 2 taken, and returns "Highlight 3". When the collection is empty it
        ''' returns "Highlight 1" at once.
        ''' </summary>
        Public Function GetExceptionName() As String Implements IPivotMeasure.GetExceptionName
            Dim testname As String
            Dim counter As Integer
            Dim hasmore As Boolean
            Dim isTaken As Boolean
            testname = "Highlight 1"
            hasmore = PivotExceptions.Count > 0
            If hasmore Then
                ' The counter always runs one ahead of the name being tested: testname is checked
                ' first and only then moved on to the current counter value.
                For counter = 2 To Integer.MaxValue
                    isTaken = False
                    For Each _exception In PivotExceptions
                        If _exception.Name.ToUpper.Equals(testname.ToUpper) Then
                            isTaken = True
                            Exit For
                        End If
                    Next
                    If Not isTaken Then
                        Return testname
                    End If
                    testname = "Highlight " & counter.ToString
                Next
            End If
            Return testname
        End Function

        ''' <summary>
        ''' Tests the field directly and not the lazy getter, so reading Segmentation does not make
        ''' this True by accident. Note that after the getter has run once, the field is set and
        ''' this then returns True.
        ''' </summary>
        Public ReadOnly Property IsSegmentationDefined As Boolean
            Get
                Return Not mvarSegmentation Is Nothing
            End Get
        End Property

        Public Property Segmentation As Segmentation
            Get
                If mvarSegmentation Is Nothing Then
                    ' A segmentation created on demand is named "Segmentation" and initialized
                    ' before it is returned.
                    mvarSegmentation = New Segmentation(Me)
                    mvarSegmentation.Name = "Segmentation"
                    mvarSegmentation.Init()
                End If
                Return mvarSegmentation
            End Get
            Set(value As Segmentation)
                mvarSegmentation = value
            End Set
        End Property

        ''' <summary>
        ''' Like IsSegmentationDefined, this reads the field, but reading DistributionAnalysis
        ''' creates the object and makes this True from then on.
        ''' </summary>
        Public ReadOnly Property IsDistributionDefined As Boolean
            Get
                Return Not mvarDistribution Is Nothing
            End Get
        End Property
        Public Property DistributionAnalysis As IDistributionAnalysis
            Get
                If mvarDistribution Is Nothing Then
                    mvarDistribution = New DistributionAnalysis(Me)
                End If
                Return mvarDistribution
            End Get
            Set(value As IDistributionAnalysis)
                mvarDistribution = value
            End Set
        End Property

        Public ReadOnly Property KPIMember As KPIMember Implements IPivotMeasure.KPIMember
            Get
                Return mvarKPIMember
            End Get
        End Property

        Public ReadOnly Property KPI As KPI Implements IPivotMeasure.KPI
            Get
                If mvarKPIMember Is Nothing Then
                    Return Nothing
                Else
                    Return mvarKPIMember.KPI
                End If
            End Get
        End Property

        ''' <summary>
        ''' This is True when the measure's name matches the KPI's trend expression or its trend
        ''' measure name, ignoring case. It is False when ExtractKPIInfo has not linked a KPI
        ''' member.
        ''' </summary>
        Public ReadOnly Property IsKPITrend As Boolean Implements IPivotMeasure.IsKPITrend
            Get
                If KPI Is Nothing Then
                    Return False
                ElseIf KPI.TrendExpression.ToUpper.Equals(Name.ToUpper) Then
                    Return True
                ElseIf KPI.KPIMeasureNameTrend.ToUpper.Equals(Name.ToUpper) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' This follows the same matching as IsKPITrend, but against the status expression and the
        ''' status measure name.
        ''' </summary>
        Public ReadOnly Property IsKPIStatus As Boolean Implements IPivotMeasure.IsKPIStatus
            Get
                If KPI Is Nothing Then
                    Return False
                ElseIf KPI.StatusExpression.ToUpper.Equals(Name.ToUpper) Then
                    Return True
                ElseIf KPI.KPIMeasureNameStatus.ToUpper.Equals(Name.ToUpper) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Clears any earlier link first, so a measure with a blank name ends with no KPI member.
        ''' Otherwise the cube lookup by measure name decides the link, and KPI, IsKPITrend and
        ''' IsKPIStatus follow from it.
        ''' </summary>
        Public Sub ExtractKPIInfo(ByVal MyCube As Cube) Implements IPivotMeasure.ExtractKPIInfo
            Dim isblank As Boolean
            mvarKPIMember = Nothing
            isblank = String.IsNullOrEmpty(Name)
            If Not isblank Then
                mvarKPIMember = MyCube.GetKPIMemberbyMeasureName(Name)
            End If
        End Sub

        ''' <summary>
        ''' Like the other add-on getters, this creates a data bar owned by this measure on first
        ''' read. Whether it counts as defined is decided by IsDataBarDefined.
        ''' </summary>
        Public Property PivotDataBar As PivotDataBar
            Get
                If mvarPivotDataBar Is Nothing Then
                    mvarPivotDataBar = New PivotDataBar(Me)
                End If
                Return mvarPivotDataBar
            End Get
            Set(value As PivotDataBar)
                mvarPivotDataBar = value
            End Set
        End Property

        Public ReadOnly Property IsDataBarDefined As Boolean
            Get
                ' Reading PivotDataBar creates the object if needed. The result is True only when
                ' it holds at least one data bar.
                Return PivotDataBar.DataBars.Count > 0
            End Get
        End Property
    End Class

End Namespace
