' Exposes the rank-stability data and its cube, a busy flag, the identity of the hosting panel,
' and five Boolean column switches for this grid. The busy flag sets the cursor and, when the
' direct parent is a SmartPanel, that panel's status text. The panel ID, name and caption come
' from that parent, with fixed fallbacks otherwise. Each switch is kept in PivotProperties under
' its own name and read back with a default of False. Writing any switch calls ShowHideColumns, so
' the visible columns follow every change.
Option Explicit On
Option Strict On
Imports Cydalio.Common.Adapter
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon

Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements IQueryHistory, IPivotProperty, ISparklineInfo, IQuery, IPivotStyle, IColorSchema, IOlapInfo, INewWindow, ILicense, ISuperToolTip, IPivotTableStyle, ILocalization

#Region " Properties "

    Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube
        Get
            ' With no RSData assigned, Cube returns Nothing rather than failing, so callers must
            ' check for Nothing before using it.
            If Me.RSData Is Nothing Then Return Nothing
            Return Me.RSData.Cube
        End Get
    End Property

    ''' <summary>
    ''' The setter only stores the reference and triggers no reload or redraw.
    ''' </summary>
    Public Property RSData() As RSData
        Get
            Return mvarRSData
        End Get
        Set(ByVal value As RSData)
            mvarRSData = value
        End Set
    End Property

    Public Property IsBusy() As Boolean
        Get
            Return mvarIsBusy
        End Get
        Set(ByVal value As Boolean)
            ' The flag is stored before the cursor and panel text are changed, so code reading
            ' IsBusy during those updates already sees the new value.
            mvarIsBusy = value
            If mvarIsBusy Then
                Me.Cursor = Cursors.WaitCursor
            Else
                Me.Cursor = Cursors.Default
            End If
            ' The exact type is compared, so a parent whose class derives from SmartPanel does not
            ' match and gets no status text.
            If Parent IsNot Nothing AndAlso Me.Parent.GetType() Is GetType(SmartPanel) Then
                Dim sp As SmartPanel = CType(Parent, SmartPanel)
                If mvarIsBusy Then
                    sp.OperationText = "Panel is busy"
                Else
                    sp.OperationText = ""
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property PanelID() As String
        Get
            ' The same exact-type test is used here, so the ID falls back whenever the direct
            ' parent is not a SmartPanel itself.
            If Me.Parent IsNot Nothing AndAlso Me.Parent.GetType() Is GetType(SmartPanel) Then
                Return CType(Me.Parent, SmartPanel).PanelID
            Else
                ' The fallback comes from GuidHelper.GetGUID on each read and is not kept in a
                ' field.
                Return Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
            End If
        End Get
    End Property
    Public ReadOnly Property PanelName As String
        Get
            If Me.Parent IsNot Nothing AndAlso Me.Parent.GetType() Is GetType(SmartPanel) Then
                Return CType(Me.Parent, SmartPanel).Name
            Else
                ' "PowerPanels" is the name returned when the grid is not hosted directly in a
                ' SmartPanel.
                Return "PowerPanels"
            End If
        End Get
    End Property
    Public ReadOnly Property PanelCaption As String
        Get
            If Me.Parent IsNot Nothing AndAlso Me.Parent.GetType() Is GetType(SmartPanel) Then
                Dim sp As SmartPanel = DirectCast(Me.Parent, SmartPanel)
                ' Only the first header is used. With no headers, an empty first header text or no
                ' SmartPanel parent, control falls through to the "PowerPanels" caption below.
                If sp.CPHeaders.Count > 0 Then
                    If Not String.IsNullOrEmpty(sp.CPHeaders(0).Text) Then
                        Return sp.CPHeaders(0).Text
                    End If
                End If
            End If
            Return "PowerPanels"

        End Get
    End Property
    Public Property ShowStatistics() As Boolean
        Get
            ' A missing entry or an entry whose Value is Nothing reads as False. A stored value is
            ' converted with CBool, so a stored True reads as True.
            Dim prop As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("ShowStatistics")
            Dim result As Boolean
            If prop IsNot Nothing AndAlso prop.Value IsNot Nothing Then
                result = CBool(prop.Value)
            Else
                result = False
            End If
            Return result
        End Get
        Set(ByVal value As Boolean)
            ' Each setter stores the value and then shows or hides the columns again; setting several
            ' switches in a row refreshes once per switch.
            Me.PivotProperties.SetProperty("ShowStatistics", GetType(Boolean), value)
            ShowHideColumns()
        End Set
    End Property
    Public Property ShowRankBehaviour() As Boolean
        Get
            ' This getter uses the same pattern as ShowStatistics. The key must match the one
            ' written in the setter, or the switch would always read False.
            Dim prop As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("ShowRankBehaviour")
            Dim result As Boolean
            If prop IsNot Nothing AndAlso prop.Value IsNot Nothing Then
                result = CBool(prop.Value)
            Else
                result = False
            End If
            Return result
        End Get
        Set(ByVal value As Boolean)
            Me.PivotProperties.SetProperty("ShowRankBehaviour", GetType(Boolean), value)
            ShowHideColumns()
        End Set
    End Property
    Public Property ShowRankTrend() As Boolean
        Get
            ' The key "ShowRankTrend" is shared by the getter and the setter below.
            Dim prop As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("ShowRankTrend")
            Dim result As Boolean
            If prop IsNot Nothing AndAlso prop.Value IsNot Nothing Then
                result = CBool(prop.Value)
            Else
                result = False
            End If
            Return result
        End Get
        Set(ByVal value As Boolean)
            Me.PivotProperties.SetProperty("ShowRankTrend", GetType(Boolean), value)
            ShowHideColumns()
        End Set
    End Property
    Public Property ShowDataBehaviour() As Boolean
        Get
            ' A PivotProperties collection that was never written for this key reports False, so
            ' the matching columns stay hidden by default.
            Dim prop As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("ShowDataBehaviour")
            Dim result As Boolean
            If prop IsNot Nothing AndAlso prop.Value IsNot Nothing Then
                result = CBool(prop.Value)
            Else
                result = False
            End If
            Return result
        End Get
        Set(ByVal value As Boolean)
            Me.PivotProperties.SetProperty("ShowDataBehaviour", GetType(Boolean), value)
            ShowHideColumns()
        End Set
    End Property
    Public Property ShowDataTrend() As Boolean
        Get
            Dim prop As Cydalio.Olap.Data.PivotProperty = Me.PivotProperties.Item("ShowDataTrend")
            Dim result As Boolean
            If prop IsNot Nothing AndAlso prop.Value IsNot Nothing Then
                result = CBool(prop.Value)
            Else
                result = False
            End If
            Return result
        End Get
        Set(ByVal value As Boolean)
            ' The value is stored under "ShowDataTrend" before ShowHideColumns runs, so the column
            ' refresh reads the new setting.
            Me.PivotProperties.SetProperty("ShowDataTrend", GetType(Boolean), value)
            ShowHideColumns()
        End Set
    End Property

#End Region

End Class
End Namespace
