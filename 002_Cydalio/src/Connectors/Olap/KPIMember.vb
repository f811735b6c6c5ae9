' Represents one part of a KPI (value, goal, status or trend) and maps that part to the KPI's
' measure name and MDX expression. The owning KPI is fixed at construction, while the part type
' can be changed later. MeasureName and UniqueName are worked out again on every read from the
' current type and the KPI's fields, so changing Type changes both. When the type is none of the
' four parts, UniqueName joins all the KPI's expressions, plus its weight expression, into one
' comma-separated list.
Namespace Connectors.Olap
    Public Class KPIMember
        Inherits BaseObject
        Implements IKPIMember

        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.KPIMember
            End Get
        End Property

        ''' <summary>
        ''' Only stores the reference passed in; the KPI variable itself is never reassigned here,
        ''' even though it is passed ByRef.
        ''' </summary>
        Public Sub New(ByRef MyKPI As KPI, ByVal MyType As KPIMemberTypeEnum)
            mvarKPI = MyKPI
            mvarType = MyType
        End Sub

#Region " Private Members "

        Private mvarKPI As KPI

#End Region

#Region " Properties "

        Public ReadOnly Property KPI() As KPI Implements IKPIMember.KPI
            Get
                Return Me.mvarKPI
            End Get
        End Property

        Private mvarType As KPIMemberTypeEnum
        ''' <summary>
        ''' Reassigning this changes which KPI fields MeasureName and UniqueName read, because
        ''' neither result is cached.
        ''' </summary>
        Public Property Type() As KPIMemberTypeEnum Implements IKPIMember.Type
            Get
                Return Me.mvarType
            End Get
            Set(ByVal value As KPIMemberTypeEnum)
                Me.mvarType = value
            End Set
        End Property


        Public ReadOnly Property MeasureName() As String Implements IKPIMember.MeasureName
            Get
                Select Case Me.mvarType
                    Case KPIMemberTypeEnum.Value
                        Return CType(Me.KPI, KPI).KPIMeasureNameValue
                    Case KPIMemberTypeEnum.Goal
                        Return CType(Me.KPI, KPI).KPIMeasureNameGoal
                    Case KPIMemberTypeEnum.Status
                        Return CType(Me.KPI, KPI).KPIMeasureNameStatus
                    Case KPIMemberTypeEnum.Trend
                        Return CType(Me.KPI, KPI).KPIMeasureNameTrend
                End Select
                ' Reached for any type outside the four listed cases, so such members have no
                ' measure name.
                Return String.Empty
            End Get
        End Property

#End Region

#Region " Overridable Methods "

        ''' <summary>
        ''' The getter always builds its result from the KPI, so a value written through the setter
        ''' into the base class is not returned here.
        ''' </summary>
        Public Overrides Property UniqueName() As String
            Get
                Dim mbvarUniqueName As String

                Select Case Me.mvarType
                    Case KPIMemberTypeEnum.Value
                        mbvarUniqueName = CType(Me.KPI, KPI).KPIMdxValueExpression
                    Case KPIMemberTypeEnum.Goal
                        mbvarUniqueName = CType(Me.KPI, KPI).KPIMdxGoalExpression
                    Case KPIMemberTypeEnum.Status
                        mbvarUniqueName = CType(Me.KPI, KPI).KPIMdxStatusExpression
                    Case KPIMemberTypeEnum.Trend
                        mbvarUniqueName = CType(Me.KPI, KPI).KPIMdxTrendExpression
                    ' For example, with value empty, goal "G", status "S", trend "T" and weight
                    ' "W", the result is "G,S,T,W".
                    Case Else
                        Dim mbvarExpression As String = String.Empty

                        mbvarExpression = String.Concat(mbvarExpression, CType(Me.KPI, KPI).KPIMdxValueExpression)
                        ' A comma is added only once the text so far is non-empty, so empty
                        ' leading expressions do not produce a leading comma.
                        If Not String.IsNullOrEmpty(mbvarExpression) Then mbvarExpression = String.Concat(mbvarExpression, ",")

                        mbvarExpression = String.Concat(mbvarExpression, CType(Me.KPI, KPI).KPIMdxGoalExpression)
                        If Not String.IsNullOrEmpty(mbvarExpression) Then mbvarExpression = String.Concat(mbvarExpression, ",")

                        mbvarExpression = String.Concat(mbvarExpression, CType(Me.KPI, KPI).KPIMdxStatusExpression)
                        If Not String.IsNullOrEmpty(mbvarExpression) Then mbvarExpression = String.Concat(mbvarExpression, ",")

                        mbvarExpression = String.Concat(mbvarExpression, CType(Me.KPI, KPI).KPIMdxTrendExpression)
                        If Not String.IsNullOrEmpty(mbvarExpression) Then mbvarExpression = String.Concat(mbvarExpression, ",")

                        'Weight
                        mbvarExpression = String.Concat(mbvarExpression, CType(Me.KPI, KPI).KPIMdxWeightExpression)

                        mbvarUniqueName = mbvarExpression
                End Select

                Return mbvarUniqueName
            End Get
            Set(ByVal sValue As String)
                MyBase.UniqueName = sValue
            End Set
        End Property

#End Region

#Region " Overridable Properties "

        ''' <summary>
        ''' Returns Nothing when there is no KPI or the KPI has no cube. Otherwise it returns the
        ''' cube's measure hierarchy, whatever the member's type.
        ''' </summary>
        Public ReadOnly Property Hierarchy() As Hierarchy

            Get
                If Me.KPI Is Nothing Then
                    Return Nothing
                End If
                If Me.KPI.Cube Is Nothing Then
                    Return Nothing
                End If
                Return Me.KPI.Cube.MeasureHeirarchy
            End Get
        End Property

#End Region


    End Class

End Namespace
