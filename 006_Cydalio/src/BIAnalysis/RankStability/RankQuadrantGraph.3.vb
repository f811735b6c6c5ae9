' Holds the appearance properties, data links and repaint triggers of the rank quadrant graph.
' Every colour and gradient setter ignores a value equal to the current one; otherwise it stores
' the value, calls Invalidate and then sets RedrawSuspended to True, and PrepareQuadrantGraph and
' OnResize end the same way. The RS members and pivot properties collections are created on first
' read, so readers get an instance even before anything is assigned. Caption and UniqueName have
' no fields of their own and read and write named entries in PivotProperties. Header colours are
' worked out from ColorSchema on each read instead of being stored.
Option Strict Off
Option Explicit On
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace BIAnalysis.RankStability
Partial Public Class RankQuadrantGraph
    Inherits RankAnalysisScrollableControl
    Implements IQuery, Cydalio.Win.OLAP.IRemoveFromOwner, ILicense, IImageList, ISuperToolTip, IColorSchema, IPivotGraph


    '---------------------------------------------------------------------------------------
    ' Property : CurrentColor
    ' Date     : 12/13/2007
    ' Purpose  :Current Color Property for Fading Effect
    ' Params   : Color
    '----------------------------------------------------------------------------------------
    Public Property CurrentColor() As System.Drawing.Color
        Get
            Return mvarCurrentColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Color.Equals compares the stored ARGB value and also whether the colour is named, so
            ' Color.Red and Color.FromArgb(255, 0, 0) count as different here and still cause a
            ' repaint.
            If Not mvarCurrentColor.Equals(Value) Then
                ' Assigned before Invalidate, so the paint that follows reads the new colour.
                mvarCurrentColor = Value
                Invalidate()
                RedrawSuspended = True
            End If
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' Property : CurrentColor2
    ' Date     : 11/26/2007
    ' Purpose  :Current Color2 Property for Fading Effect
    ' Params   : Color
    '----------------------------------------------------------------------------------------
    Public Property CurrentColor2() As System.Drawing.Color
        Get
            Return mvarCurrentColor2
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Same change test as CurrentColor. Setting the current value again skips both
            ' Invalidate and the RedrawSuspended update.
            If Not mvarCurrentColor2.Equals(Value) Then
                mvarCurrentColor2 = Value
                Invalidate()
                RedrawSuspended = True
            End If
        End Set
    End Property
     

    '---------------------------------------------------------------------------------------
    ' Property : BackColor1
    ' Date     : 9/10/2007
    '----------------------------------------------------------------------------------------
    Public Overloads Property BackColor1() As Color
        Get
            Return mvarBackColour1
        End Get
        Set(ByVal Value As Color)
            ' Only a real change stores the colour and triggers a repaint. Assigning the same
            ' colour again does nothing.
            If Not mvarBackColour1.Equals(Value) Then

                mvarBackColour1 = Value
                Invalidate()
                RedrawSuspended = True

            End If
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' Property : BackColor2
    ' Date     : 9/10/2007
    '----------------------------------------------------------------------------------------
    Public Property BackColor2() As Color
        Get
            Return mvarBackColour2
        End Get
        Set(ByVal Value As Color)

            ' Follows the same compare, store, Invalidate and RedrawSuspended order as BackColor1.
            If Not mvarBackColour2.Equals(Value) Then
                mvarBackColour2 = Value
                Invalidate()
                RedrawSuspended = True
            End If
        End Set
    End Property


    '---------------------------------------------------------------------------------------
    ' Property : LineColor
    ' Date     : 9/10/2007
    '----------------------------------------------------------------------------------------
    Public Shadows Property LineColor() As System.Drawing.Color
        Get
            Return mvarLineColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' This Shadows declaration hides any base LineColor, so code that holds the control
            ' through a base-class reference does not reach this setter.
            If Not mvarLineColor.Equals(Value) Then
                mvarLineColor = Value
                Invalidate()
                RedrawSuspended = True
            End If
        End Set
    End Property
    '---------------------------------------------------------------------------------------
    ' Property : GradientMode
    ' Date     : 9/10/2007
    '----------------------------------------------------------------------------------------
    Public Property GradientMode() As LinearGradientMode
        Get
            Return mvarGradientMode
        End Get
        Set(ByVal Value As LinearGradientMode)
            ' The gradient mode is an enum, so a plain inequality test replaces the Color.Equals
            ' check used by the colour setters.
            If mvarGradientMode <> Value Then

                mvarGradientMode = Value
                Invalidate()
                RedrawSuspended = True
            End If
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' Property : RSMembers
    ' Date     : 10/20/2007
    ' Purpose  : Rank Stability Members selected by the user
    '----------------------------------------------------------------------------------------
    Public ReadOnly Property RSMembers() As RSMembers
        Get
            ' Creates an empty set on the first read, and again after PrepareQuadrantGraph has
            ' stored Nothing, so callers never get Nothing back.
            If mvarRSMembers Is Nothing Then
                mvarRSMembers = New RSMembers
            End If
            Return mvarRSMembers
        End Get

    End Property

    '---------------------------------------------------------------------------------------
    ' Property : HeaderColor1
    ' Date     : 11/26/2007
    '----------------------------------------------------------------------------------------
    Public ReadOnly Property HeaderColor1() As System.Drawing.Color
        Get
            ' The scheme is read from the graph's colour schema on every access and never cached, so a change
            ' there shows at the next paint. Schemes not listed fall back to Green.
            Dim color_schema As Cydalio.Common.Constants.ColorSchemaEnum = Me.ColorSchema
            Select Case color_schema

                ' Grey uses the same colour as Green, None the same as Yellow, and CustomValue the
                ' same as Red, so only three colours can result.
                Case Cydalio.Common.Constants.ColorSchemaEnum.Green
                    Return Color.Green

                Case Cydalio.Common.Constants.ColorSchemaEnum.Yellow
                    Return Color.Yellow

                Case Cydalio.Common.Constants.ColorSchemaEnum.Red
                    Return Color.Red

                Case Cydalio.Common.Constants.ColorSchemaEnum.Grey
                    Return Color.Green

                Case Cydalio.Common.Constants.ColorSchemaEnum.None
                    Return Color.Yellow

                Case Cydalio.Common.Constants.ColorSchemaEnum.CustomValue
                    Return Color.Red

                Case Else
                    Return Color.Green

            End Select

        End Get

    End Property

    '---------------------------------------------------------------------------------------
    ' Property : HeaderColor2
    ' Date     : 11/26/2007
    '----------------------------------------------------------------------------------------
    Public ReadOnly Property HeaderColor2() As System.Drawing.Color
        Get
            ' Read from the graph's colour schema on every access. Schemes not listed fall back to Green.
            Dim color_schema As Cydalio.Common.Constants.ColorSchemaEnum = Me.ColorSchema
            Select Case color_schema

                ' HeaderColor2 maps every scheme to the same colour as HeaderColor1. Editing one
                ' mapping leaves the other unchanged.
                Case Cydalio.Common.Constants.ColorSchemaEnum.Green
                    Return Color.Green

                Case Cydalio.Common.Constants.ColorSchemaEnum.Yellow
                    Return Color.Yellow

                Case Cydalio.Common.Constants.ColorSchemaEnum.Red
                    Return Color.Red

                Case Cydalio.Common.Constants.ColorSchemaEnum.Grey
                    Return Color.Green

                Case Cydalio.Common.Constants.ColorSchemaEnum.None
                    Return Color.Yellow

                Case Cydalio.Common.Constants.ColorSchemaEnum.CustomValue
                    Return Color.Red

                Case Else
                    Return Color.Green

            End Select

        End Get

    End Property
    '---------------------------------------------------------------------------------------
    ' Property : HeaderBorderColor
    ' Date     : 11/26/2007
    '----------------------------------------------------------------------------------------
    Public ReadOnly Property HeaderBorderColor() As System.Drawing.Color
        Get
            ' Read from the graph's colour schema on every access. Schemes not listed fall back to Black.
            Dim color_schema As Cydalio.Common.Constants.ColorSchemaEnum = Me.ColorSchema
            Select Case color_schema

                ' Border colours follow the same three-way grouping: Green and Grey give Black,
                ' Yellow and None give DimGray, and Red and CustomValue give Gray.
                Case Cydalio.Common.Constants.ColorSchemaEnum.Green
                    Return Color.Black

                Case Cydalio.Common.Constants.ColorSchemaEnum.Yellow
                    Return Color.DimGray

                Case Cydalio.Common.Constants.ColorSchemaEnum.Red
                    Return Color.Gray

                Case Cydalio.Common.Constants.ColorSchemaEnum.Grey
                    Return Color.Black

                Case Cydalio.Common.Constants.ColorSchemaEnum.None
                    Return Color.DimGray

                Case Cydalio.Common.Constants.ColorSchemaEnum.CustomValue
                    Return Color.Gray

                Case Else
                    Return Color.Black

            End Select
        End Get
    End Property

    Public ReadOnly Property PanelID() As String
        Get
            Dim flag As Boolean
            ' The exact-type test with GetType Is means a parent whose class derives from
            ' SmartPanel does not match.
            If (Me.Parent IsNot Nothing) AndAlso (Me.Parent.GetType Is GetType(SmartPanel)) Then
                flag = True
            End If
            ' When there is no SmartPanel parent the Get reaches its end without a Return, so VB
            ' gives back the String default, Nothing.
            If flag Then
                Return CType(Me.Parent, SmartPanel).PanelID
            End If


        End Get
    End Property

    Public ReadOnly Property SourcePanelID() As String
        Get
            ' Unlike PanelID, an unlinked graph yields an empty string here rather than Nothing.
            If mvarRankTrendTable Is Nothing Then
                Return String.Empty
            End If

            Return mvarRankTrendTable.PanelID

        End Get
    End Property


    '---------------------------------------------------------------------------------------
    ' Property : PivotGraphProperties
    ' Date     : 8/7/2006
    ' Purpose  : Pivot Graph  Properties
    '----------------------------------------------------------------------------------------
    Public ReadOnly Property PivotProperties() As Cydalio.Olap.Data.PivotProperties
        Get
            ' Built on the first read, so Caption and UniqueName always reach a collection through
            ' this getter.
            If mvarPivotProperties Is Nothing Then
                mvarPivotProperties = New PivotProperties

            End If
            Return mvarPivotProperties
        End Get

    End Property


    '---------------------------------------------------------------------------------------
    ' Property : Caption
    ' Purpose  : Graph Title (Get from PivotProperties)
    '----------------------------------------------------------------------------------------
    Public Property Caption() As String
        Get

            If PivotProperties Is Nothing Then Return String.Empty

            ' The entry and its Value are each checked for Nothing before the inner value is read.
            ' A missing key or an empty value gives an empty string.
            Dim pp As PivotProperty = PivotProperties.Item("Caption")
            If Not pp Is Nothing AndAlso pp.Value IsNot Nothing Then
                ' CStr converts the stored object, so a non-string value is returned as its string
                ' conversion.
                Return CStr(pp.Value.Value)
            End If

            Return String.Empty
        End Get
        Set(ByVal Value As String)
            ' Writes through two levels without checks, so the Caption entry and its Value object
            ' must already exist in PivotProperties before this setter is called.
            PivotProperties.Item("Caption").Value.Value = Value
        End Set
    End Property
    '---------------------------------------------------------------------------------------
    ' Property : UniqueName
    ' Purpose  : Graph Unique name (Get from PivotProperties)
    '----------------------------------------------------------------------------------------
    Public Property UniqueName() As String
        Get

            If PivotProperties Is Nothing Then Return String.Empty

            ' Same lookup as Caption, using the UniqueName key. Either Nothing check falling
            ' through gives an empty string.
            Dim pp As PivotProperty = PivotProperties.Item("UniqueName")
            If Not pp Is Nothing AndAlso pp.Value IsNot Nothing Then
                Return CStr(pp.Value.Value)
            End If

            Return String.Empty

        End Get
        Set(ByVal Value As String)
            ' Like the Caption setter, this one needs the UniqueName entry and its Value to
            ' already exist.
            PivotProperties.Item("UniqueName").Value.Value = Value
        End Set
    End Property

    Public ReadOnly Property RankQuadrantGraphQuery() As RankQuadrantGraphQuery
        Get
            ' Returns the field as stored, with no creation on demand, so it may be Nothing.
            Return mvarRankQuadrantGraphQuery
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    ' Procedure  : DefineBackColor
    ' Date       : 8/9/2007
    ' Purpose    : Define colour 2 when back colour changes
    ' Parameters : MyBackColor 
    '---------------------------------------------------------------------------------------
    Private Sub Recalculate()

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure  : PrepareQuadrantGraph
    ' Date       : 11/4/2007
    ' Purpose    :  Called by Rank Trend Table
    '---------------------------------------------------------------------------------------
    Public Sub PrepareQuadrantGraph(ByRef MyMSMembers As RSMembers)

        ' RSMembers is a reference type, so the graph keeps the caller's own instance. Later
        ' changes the caller makes to that set show at the next paint without another call here.
        mvarRSMembers = MyMSMembers
        ' Queues a repaint with the new members and then sets RedrawSuspended, the same order the
        ' property setters use.
        Invalidate()
        RedrawSuspended = True

    End Sub


    '---------------------------------------------------------------------------------------
    ' Procedure  : OnResize
    ' Date       : 4/18/2007
    '---------------------------------------------------------------------------------------
    Protected Overrides Sub OnResize(ByVal e As EventArgs)

        ' The base runs first so its resize handling and the Resize event happen before the
        ' repaint is queued at the new size.
        MyBase.OnResize(e)
        Invalidate()
        RedrawSuspended = True

    End Sub


End Class
End Namespace
