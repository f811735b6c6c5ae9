' Gives the pivot grid its lazily built graph collections, its identity inside a hosting
' SmartPanel, and its colour theme. The graph and query collections are created on first read, and
' the same instances are returned after that, so all callers share one collection per grid. Panel
' ID, name and caption come from the parent SmartPanel when there is one. Otherwise they fall back
' to the top-level control's name or the text "PowerPanels". The colour-schema setting drives two
' things: the grid theme, which is reapplied on each change, and the three root colour properties,
' which map each schema to one of the shared named colours.
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Base
Imports Cydalio.Win.Controls.StandardForm
Imports Cydalio.Common.Utility
Imports Cydalio.Common.Data
Imports Cydalio.Common.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Solutions.Constants
Imports Cydalio.Common.Graph
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1FlexGrid
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Resources

Namespace Win.OLAP

    Partial MustInherit Class PivotTable
        Inherits C1FlexGrid
        Implements Cydalio.Olap.Data.IPivotStyle, IPivotTableStyle
        Implements Cydalio.Olap.Data.IOlapInfo
        Implements Cydalio.Common.ILocalization
        Implements Cydalio.Solutions.IQueryHistory
        Implements Cydalio.Solutions.IQuery
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Solutions.IQueryPivot
        Implements IPivotTable
        Implements Cydalio.Common.ISuperToolTip
        Implements INewWindow
        Implements Cydalio.Olap.Data.IPivotProperty
        Implements Cydalio.Solutions.IQueryStatistics
        Implements Cydalio.Common.IImageList
        Implements ISparklineInfo
        Implements Cydalio.Common.ILicense

#Region "Code for data"

        Public ReadOnly Property PivotGraphQueries() As Cydalio.Solutions.PivotGraphQueries
            Get
                ' The collection is built on first access and kept in mvarPivotGraphQueries, so
                ' every later read returns that same instance.
                If (mvarPivotGraphQueries Is Nothing) Then
                    mvarPivotGraphQueries = New Cydalio.Solutions.PivotGraphQueries
                End If

                Return mvarPivotGraphQueries
            End Get
        End Property

        Public ReadOnly Property PivotGraphs() As PivotGraphs
            Get
                ' This is created lazily and cached in the same way as PivotGraphQueries.
                If (mvarPivotGraphs Is Nothing) Then
                    mvarPivotGraphs = New PivotGraphs
                End If

                Return mvarPivotGraphs
            End Get
        End Property

#Region "Power Panels"

        Public ReadOnly Property PanelID() As String
            Get
                ' With no parent, or when the exact type matches SmartPanel, the name of the
                ' top-level form is used, or this control's own name if it is not on a form yet.
                ' Otherwise the parent is cast to SmartPanel and its PanelID is returned, which
                ' throws InvalidCastException if the parent is another kind of control.
                If Me.GetType Is GetType(SmartPanel) OrElse me.Parent Is Nothing Then
                    Return If(Me.TopLevelControl, Me).Name
                Else
                    Return CType(Me.Parent, Win.Controls.SmartPanel).PanelID
                End If
            End Get
        End Property


        Public ReadOnly Property PanelName() As String
            Get
                ' This uses the same parent test as PanelID, but the fallback is the fixed text
                ' "PowerPanels" rather than a form name.
                If Me.GetType Is GetType(SmartPanel) OrElse me.Parent Is Nothing Then
                    Return "PowerPanels"
                Else
                    Return CType(Me.Parent, Win.Controls.SmartPanel).Name
                End If
            End Get
        End Property

        Public ReadOnly Property PanelCaption() As String
            Get
                Dim MySmartPanel As SmartPanel
                Dim HasGroup As Boolean
                Dim MyImageKey As Boolean
                ' The caption falls back to "PowerPanels" when there is no parent, when the parent
                ' has no headers, or when its first header text is null or empty.
                If Not Me.Parent Is Nothing Then
                    ' Assigning Parent to a SmartPanel variable relies on an implicit conversion,
                    ' so a parent of any other type throws here.
                    MySmartPanel = Me.Parent
                    HasGroup = MySmartPanel.CPHeaders.Count > 0
                    If HasGroup Then
                        ' Only the first header's text is used as the caption.
                        MyImageKey = IIf(String.IsNullOrEmpty(MySmartPanel.CPHeaders(0).Text), False, True)
                        If MyImageKey Then
                            Return MySmartPanel.CPHeaders(0).Text
                        End If
                    End If
                End If
                Return "PowerPanels"
            End Get
        End Property
#End Region

#End Region


#Region "3D Graphs"

        Public ReadOnly Property PivotGraph3DQueries() As Cydalio.Solutions.PivotGraph3DQueries
            Get
                ' This is created lazily and cached like the 2D query collection.
                If (mvarPivotGraph3DQueries Is Nothing) Then
                    mvarPivotGraph3DQueries = New Cydalio.Solutions.PivotGraph3DQueries
                End If

                Return mvarPivotGraph3DQueries
            End Get
        End Property

        Public ReadOnly Property PivotGraphs3D() As PivotGraphs3D
            Get
                If (mvarPivotGraphs3D Is Nothing) Then
                    mvarPivotGraphs3D = New PivotGraphs3D
                End If

                Return mvarPivotGraphs3D
            End Get
        End Property

        ''' <summary>
        ''' This is empty in this class, so any registration of 3D graph queries happens only in an
        ''' override.
        ''' </summary>
        Protected Overridable Sub AddPivotGraph3DQueries()

        End Sub

        ''' <summary>
        ''' Retrieve all 3D graph data that reside on the grid
        ''' </summary>
        Public Overridable Function GetPivotGraphData3D(ByVal MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure) As Cydalio.Olap.Data.PivotGraph3DData
            ' The base version returns Nothing, so callers get data only from an overriding class
            ' and must handle Nothing otherwise.
            Return Nothing
        End Function

        ''' <summary>
        ''' This overload takes a whole set of measures and also returns Nothing in this class.
        ''' </summary>
        Public Overridable Function GetPivotGraphData3D(ByVal MyPivotMeasures As Cydalio.Olap.Data.PivotMeasures) As Cydalio.Olap.Data.PivotGraph3DData
            Return Nothing
        End Function

        ''' <summary>
        ''' This builds no graph here and returns Nothing for a single measure; the overload below
        ''' does the same for a set of measures.
        ''' </summary>
        Public Overridable Function GetPivotGraph3D(ByVal MyPivotGraphSetting As Cydalio.Common.Graph.PivotGraph3DSetting, ByVal MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure) As PivotGraph3D
            Return Nothing
        End Function

        Public Overridable Function GetPivotGraph3D(ByVal MyPivotGraphSetting As Cydalio.Common.Graph.PivotGraph3DSetting, ByVal MyPivotMeasures As Cydalio.Olap.Data.PivotMeasures) As PivotGraph3D
            Return Nothing
        End Function

        ''' <summary>
        ''' This is empty in this class, so a query's 3D graph settings are read only by an
        ''' override.
        ''' </summary>
        Protected Overridable Sub ParsePivotGraphs3D(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery)

        End Sub

#End Region


#Region "Text Format"

        Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
            Get
                Return mvarColorSchema
            End Get
            Set(ByVal MyValue As ColorSchemaEnum)
                ' Assigning the current value again is skipped, so the grid is not re-themed for
                ' nothing.
                If Not mvarColorSchema.Equals(MyValue) Then
                    mvarColorSchema = MyValue
                    ' The theme is set before it is adjusted to the grid each time the value
                    ' changes.
                    GridCommon.SetColorSchema(Me, Me)
                    GridCommon.AdjustColorSchema(Me, Me)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Fills every slot of MyColors in place with a linear blend from MyStartColor toward
        ''' MyEndColor, one step per slot. Alpha is always 255, since FromArgb gets only red, green
        ''' and blue.
        ''' </summary>
        Protected Sub CreateGradientColors(ByRef MyColors() As Color, ByVal MyStartColor As Color, ByVal MyEndColor As Color)
            Dim FlexCounter, StartFlexIndex, EndFlexIndex, Step1, Step2, Step3, Red, Green, Blue, StartRed, StartGreen, StartBlue, EndRed, EndGreen, EndBlue As Integer

            StartFlexIndex = MyColors.GetLowerBound(0)
            EndFlexIndex = MyColors.GetUpperBound(0)

            StartRed = MyStartColor.R
            StartGreen = MyStartColor.G
            StartBlue = MyStartColor.B

            EndRed = MyEndColor.R
            EndGreen = MyEndColor.G
            EndBlue = MyEndColor.B


            'We now know the Value
            'and the Range of our Values
            'To find our step we simply
            'divide the Value by the Range.
            Step1 = (EndRed - StartRed) / MyColors.Length
            ' Each step is a Double quotient stored in an Integer, so it is rounded to even: going
            ' from 0 to 255 over 2 slots gives 127.5, which becomes 128. An empty array makes the
            ' divisor zero, and converting the non-finite result to Integer throws.
            Step2 = (EndGreen - StartGreen) / MyColors.Length
            Step3 = (EndBlue - StartBlue) / MyColors.Length
            ' The channels start at the start colour but are stepped before the first write, so
            ' slot 0 is already one step away and the start colour itself never appears. For
            ' example, 0 to 255 over 5 slots gives red values of 51, 102, 153, 204 and 255.
            Red = StartRed
            Green = StartGreen
            Blue = StartBlue

            'Now Color the interior
            'A gradient actually represents
            'Steps of colors.
            'So all we do is apply a step
            'of a color to each row on the
            'axis
            For FlexCounter = StartFlexIndex To EndFlexIndex
                Red += Step1
                Green += Step2
                Blue += Step3

                ' Rounded steps can overshoot the end: 0 to 255 over 2 slots gives 128 and then
                ' 256, which is clamped to 255 here. Color.FromArgb throws ArgumentException for
                ' any channel outside 0 to 255.
                If Red > 255 Then
                    Red = 255
                End If

                If Green > 255 Then
                    Green = 255
                End If

                If Green < 0 Then
                    Green = 0
                End If

                If Red < 0 Then
                    Red = 0
                End If

                If Blue > 255 Then
                    Blue = 255
                End If

                If Blue < 0 Then
                    Blue = 0
                End If


                MyColors(FlexCounter) = Color.FromArgb(Red, Green, Blue)

            Next FlexCounter
        End Sub


        Public ReadOnly Property RootBackColor1() As Color
            Get
                Dim ColorSchema As Integer
                ' The enum is copied into an Integer and matched against the enum members. Black
                ' and Office2010Black give black, Silver and Office2010Silver give silver, and
                ' Blue, Office2010Blue and any other value give dark blue.
                ColorSchema = Me.ColorSchema

                Select Case ColorSchema
                    Case ColorSchemaEnum.Black
                        Return GetBlack()
                    Case ColorSchemaEnum.Blue
                        Return GetBlueDark()
                    Case ColorSchemaEnum.Silver
                        Return GetSilver()
                    Case ColorSchemaEnum.Office2010Blue
                        Return GetBlueDark()
                    Case ColorSchemaEnum.Office2010Silver
                        Return GetSilver()
                    Case ColorSchemaEnum.Office2010Black
                        Return GetBlack()
                    Case Else
                        Return GetBlueDark()
                End Select
            End Get
        End Property


        Public ReadOnly Property RootBackColor2() As Color
            Get
                Dim ColorSchema As Integer

                ' Black schemas give dark gray, silver schemas give black, and blue or unknown
                ' schemas give dark blue, the same colour RootBackColor1 returns for them.
                ColorSchema = Me.ColorSchema

                Select Case ColorSchema
                    Case ColorSchemaEnum.Black
                        Return GetDarkSilver()
                    Case ColorSchemaEnum.Blue
                        Return GetDarkBlue()
                    Case ColorSchemaEnum.Silver
                        Return GetBlack()
                    Case ColorSchemaEnum.Office2010Blue
                        Return GetDarkBlue()
                    Case ColorSchemaEnum.Office2010Silver
                        Return GetBlack()
                    Case ColorSchemaEnum.Office2010Black
                        Return GetDarkSilver()
                    Case Else
                        Return GetDarkBlue()

                End Select
            End Get
        End Property

        Public ReadOnly Property RootBorderColor() As Color
            Get
                Dim ColorSchema As Integer

                ColorSchema = Me.ColorSchema

                ' Only the two silver schemas get a black border; every other schema, unknown
                ' values included, gets red.
                Select Case ColorSchema
                    Case ColorSchemaEnum.Black
                        Return GetRed()
                    Case ColorSchemaEnum.Blue
                        Return GetRed()
                    Case ColorSchemaEnum.Silver
                        Return GetBlack()
                    Case ColorSchemaEnum.Office2010Blue
                        Return GetRed()
                    Case ColorSchemaEnum.Office2010Silver
                        Return GetBlack()
                    Case ColorSchemaEnum.Office2010Black
                        Return GetRed()
                    Case Else
                        Return GetRed()
                End Select
            End Get
        End Property

        ' The named colours the theme properties above return.
        Friend Shared Function GetBlack() As Color
            Return Color.Black
        End Function

        Friend Shared Function GetRed() As Color
            Return Color.Red
        End Function

        Friend Shared Function GetSilver() As Color
            Return Color.Silver
        End Function

        Friend Shared Function GetDarkSilver() As Color
            Return Color.DarkGray
        End Function

        ''' <summary>
        ''' This returns the same colour as GetDarkBlue, which is why both root back colours match
        ''' under the blue schemas.
        ''' </summary>
        Friend Shared Function GetBlueDark() As Color
            Return Color.DarkBlue
        End Function

        Friend Shared Function GetDarkBlue() As Color
            Return Color.DarkBlue
        End Function
#End Region


    End Class

End Namespace
