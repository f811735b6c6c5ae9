' Supplies the sparkline settings that this grid exposes through ISparklineInfo, building each one
' only when it is first requested. Four fixed positions each keep one cached SparklineInfo, which
' is set up for its position and then for a chart type. Keyed graphs live in a shared
' SparklineInfos collection that is also created on demand. SparklineGraph looks an entry up by
' position and key, adding a newly configured entry when none is found, so repeated calls hand
' back the same object.
Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Solutions.IQueryHistory
    Implements Cydalio.Olap.Data.IPivotProperty
    Implements ISparklineInfo
    Implements Cydalio.Solutions.IQuery
    Implements Cydalio.Olap.Data.IPivotStyle
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Olap.Data.IOlapInfo
    Implements INewWindow
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.ISuperToolTip
    Implements IPivotTableStyle
    Implements Cydalio.Common.ILocalization


#Region "Declarations"
#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns the per-position default sparkline, creating and caching it in its own field on
    ''' first access so later calls return the same instance.
    ''' </summary>
    Public Overloads ReadOnly Property SparklineInfo(ByVal MyPosition As SparklinePosition) As SparklineInfo _
Implements ISparklineInfo.SparklineInfo
        Get
            Dim MySparkline As SparklineInfo = Nothing
            Dim MyNull As Boolean
            ' Behaviour positions get a column chart and trend positions get a line chart; this
            ' pairing is repeated in each branch below.
            Select Case MyPosition
                Case SparklinePosition.RankBehaviour
                    MyNull = mvarSparklineRankBehaviour Is Nothing
                    If MyNull Then
                        mvarSparklineRankBehaviour = New SparklineInfo()
                        ' Position settings are applied before the chart type, and the same order
                        ' is used in every branch.
                        SetSparklineProperties(mvarSparklineRankBehaviour, SparklinePosition.RankBehaviour)
                        SetSparklineProperties(mvarSparklineRankBehaviour, SparklineType.Column)
                    End If
                    MySparkline = mvarSparklineRankBehaviour
                Case SparklinePosition.RankTrend
                    MyNull = mvarSparklineRankTrend Is Nothing
                    If MyNull Then
                        mvarSparklineRankTrend = New SparklineInfo()
                        SetSparklineProperties(mvarSparklineRankTrend, SparklinePosition.RankTrend)
                        SetSparklineProperties(mvarSparklineRankTrend, SparklineType.Line)
                    End If
                    MySparkline = mvarSparklineRankTrend
                Case SparklinePosition.DataBehaviour
                    MyNull = mvarSparklineDataBehaviour Is Nothing
                    If MyNull Then
                        mvarSparklineDataBehaviour = New SparklineInfo()
                        SetSparklineProperties(mvarSparklineDataBehaviour, SparklinePosition.DataBehaviour)
                        SetSparklineProperties(mvarSparklineDataBehaviour, SparklineType.Column)
                    End If
                    MySparkline = mvarSparklineDataBehaviour
                Case SparklinePosition.DataTrend
                    MyNull = mvarSparklineDataTrend Is Nothing
                    If MyNull Then
                        mvarSparklineDataTrend = New SparklineInfo()
                        SetSparklineProperties(mvarSparklineDataTrend, SparklinePosition.DataTrend)
                        SetSparklineProperties(mvarSparklineDataTrend, SparklineType.Line)
                    End If
                    MySparkline = mvarSparklineDataTrend
                ' Any position value not listed above is served by the RankBehaviour sparkline,
                ' sharing that cached object rather than creating a separate one.
                Case Else
                    MyNull = mvarSparklineRankBehaviour Is Nothing
                    If MyNull Then
                        mvarSparklineRankBehaviour = New SparklineInfo()
                        SetSparklineProperties(mvarSparklineRankBehaviour, SparklinePosition.RankBehaviour)
                        SetSparklineProperties(mvarSparklineRankBehaviour, SparklineType.Column)
                    End If
                    MySparkline = mvarSparklineRankBehaviour
            End Select
            Return MySparkline
        End Get
    End Property

    Public Overloads ReadOnly Property SparklineInfos() As SparklineInfos _
Implements ISparklineInfo.SparklineInfos
        Get
            ' The collection is created lazily, so SparklineGraph can add to it without any prior
            ' setup.
            If mvarSparklineInfos Is Nothing Then
                mvarSparklineInfos = New SparklineInfos()
            End If
            Return mvarSparklineInfos
        End Get
    End Property

    Public Overloads ReadOnly Property SparklineGraph(ByVal MyPosition As SparklinePosition, ByVal MyKey As String) As SparklineInfo _
Implements ISparklineInfo.SparklineGraph
        Get
            Dim MySparkline As SparklineInfo = Nothing
            ' A null key and an empty key both take the fallback branch that keys by position
            ' name.
            Dim MyHasKey As Boolean = Not String.IsNullOrEmpty(MyKey)
            If MyHasKey Then
                ' A Nothing result from the collection lookup is treated as not found and triggers
                ' creation of a new entry.
                MySparkline = DirectCast(Me.SparklineInfos(MyPosition, MyKey), SparklineInfo)
                Dim MyNull As Boolean = MySparkline Is Nothing
                If MyNull Then
                    MySparkline = New SparklineInfo()
                    MySparkline.UniqueName = MyKey
                    ' Entries created here receive only the position settings, not the column or
                    ' line type that the fixed sparklines above receive.
                    SetSparklineProperties(MySparkline, MyPosition)
                    ' Adding the new entry to the shared collection lets the next call with the
                    ' same position and key find it instead of creating a duplicate.
                    Me.SparklineInfos.Add(MySparkline)
                End If
                Return MySparkline
            Else
                ' With no key, the position's enum name is used as the key; for example, DataTrend
                ' with an empty key looks up and stores the entry named "DataTrend".
                MySparkline = DirectCast(Me.SparklineInfos(MyPosition, MyPosition.ToString()), SparklineInfo)
                Dim MyNull As Boolean = MySparkline Is Nothing
                If MyNull Then
                    MySparkline = New SparklineInfo()
                    MySparkline.UniqueName = MyPosition.ToString()
                    SetSparklineProperties(MySparkline, MyPosition)
                    Me.SparklineInfos.Add(MySparkline)
                End If
                Return MySparkline
            End If

        End Get

    End Property

#End Region
End Class
End Namespace
