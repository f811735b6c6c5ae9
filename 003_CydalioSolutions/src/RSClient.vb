' Describes a nested report layout: a sheet holds groups of panels, and each panel carries a query
' type, a usage mode, a label and a caller-supplied tag. The collections are plain lists reached
' through read-only properties, so callers build the layout by adding items to them directly.
' Unset identifiers are generated on first read and then kept, so reading an ID fixes its value
' until it is reassigned. Empty labels read as "Sheet" and negative lags read as 0.
Option Explicit On 
Imports System.Data.Common
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Common.Strings
Imports System.Xml.XPath
Imports Cydalio.Common.Serialization
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.Serialisation
Imports System.ComponentModel
Imports PR = PowerPanels.Repositories
Imports Cydalio.Common
Public Class RSClient
    ''' <summary>
    ''' The constructor is Friend, so only code in the same assembly can create an instance.
    ''' </summary>
    Friend Sub New()
    End Sub
End Class
Public Class ReportSheetType
    Private mvarText As String
    Private mvarID As String
    Private mvarReportGroupTypes As ReportGroupTypes
    Private mvarType As ReportSheetTypeEnum
    Private mvarDirection As PanelDirection
    Private mvarTag As Object
    Public Sub New(ByVal MyText As String, ByVal MyTag As Object)
        mvarText = MyText
        ' The field is still Nothing in a new instance, so the list is created here; the getter
        ' below also creates it on demand.
        If mvarReportGroupTypes Is Nothing Then mvarReportGroupTypes = New ReportGroupTypes
        ' New sheets start as a single report laid out vertically, whatever text or tag is passed.
        mvarType = ReportSheetTypeEnum.SingleReport
        mvarDirection = PanelDirection.Vertical
        mvarTag = MyTag
    End Sub

    Public ReadOnly Property ReportGroupTypes() As ReportGroupTypes
        Get
            If mvarReportGroupTypes Is Nothing Then
                mvarReportGroupTypes = New ReportGroupTypes
            End If
            Return mvarReportGroupTypes
        End Get
    End Property

    Public Property Type() As ReportSheetTypeEnum
        Get
            Return mvarType
        End Get
        Set(ByVal value As ReportSheetTypeEnum)
            mvarType = value
        End Set
    End Property

    Public Property Direction() As PanelDirection
        Get
            Return mvarDirection
        End Get
        Set(ByVal value As PanelDirection)
            mvarDirection = value
        End Set
    End Property

    Public Property Text() As String
        Get
            ' A Nothing or empty text is replaced by "Sheet" and stored, so later reads return the
            ' stored default.
            If String.IsNullOrEmpty(mvarText) Then mvarText = "Sheet"
            Return mvarText
        End Get
        Set(ByVal value As String)
            mvarText = value
        End Set
    End Property

    Public Property ID() As String
        Get
            If String.IsNullOrEmpty(mvarID) Then
                ' The ID is generated once on first read and cached; assigning Nothing or "" makes
                ' the next read generate a fresh one.
                mvarID = GuidHelper.GetGUID(False, True)
            End If
            Return mvarID
        End Get
        Set(ByVal value As String)
            mvarID = value
        End Set
    End Property

    Public Property Tag() As Object
        Get
            Return mvarTag
        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property

End Class

''' <summary>
''' These collections are plain List subclasses with no added members, so order is insertion order
''' and duplicates are allowed.
''' </summary>
Public Class ReportSheetTypes
    Inherits List(Of ReportSheetType)
End Class

Public Class ReportGroupTypes
    Inherits List(Of ReportGroupType)
End Class

Public Class ReportPanelTypes
    Inherits List(Of ReportPanelType)
End Class

Public Class ReportGroupType
    Private mvarID As String
    Private mvarReportPanelTypes As ReportPanelTypes
    Private mvarLag As Integer
    Public Sub New(ByVal MyID As String)
        mvarID = MyID
        If mvarReportPanelTypes Is Nothing Then mvarReportPanelTypes = New ReportPanelTypes
        mvarLag = 0
    End Sub
    ''' <summary>
    ''' There is no setter, so an empty ID passed to the constructor can only be filled in by
    ''' generation on first read.
    ''' </summary>
    Public ReadOnly Property ID() As String
        Get
            If String.IsNullOrEmpty(mvarID) Then mvarID = GuidHelper.GetGUID(False, True)
            Return mvarID
        End Get
    End Property

    Public Property Lag() As Integer
        Get
            ' Reads clamp without changing the field: after Lag = -3, the getter returns 0 while
            ' -3 stays stored.
            If mvarLag < 0 Then Return 0
            Return mvarLag
        End Get
        Set(ByVal value As Integer)
            mvarLag = value
        End Set
    End Property

    ' The group's share of the sheet in percent; 0 leaves the share to the layout.
    Public Property Size() As Integer

    ''' <summary>
    ''' Returns the same list each time, so panels added through this property stay with the group.
    ''' </summary>
    Public ReadOnly Property ReportPanelTypes() As ReportPanelTypes
        Get
            If mvarReportPanelTypes Is Nothing Then
                mvarReportPanelTypes = New ReportPanelTypes
            End If
            Return mvarReportPanelTypes
        End Get
    End Property
End Class

Public Class ReportPanelType
    Private mvarType As QueryTypeEnum
    Private mvarUsageMode As QueryUsageMode
    Private mvarText As String
    Private mvarTag As Object
    Private mvarID As String
    Private mvarPanelID As String
    Private mvarLag As Integer
    ''' <summary>
    ''' The usage mode defaults to Pivot and the lag starts at 0; ID and PanelID are left unset, so
    ''' each is generated on its own first read.
    ''' </summary>
    Public Sub New(ByVal MyType As QueryTypeEnum, ByVal MyTag As Object, ByVal MyText As String, Optional ByVal MyUsageMode As QueryUsageMode = QueryUsageMode.Pivot)
        mvarText = MyText
        mvarType = MyType
        mvarUsageMode = MyUsageMode
        mvarLag = 0
        mvarTag = MyTag
    End Sub

    Public Property Type() As QueryTypeEnum
        Get
            Return mvarType
        End Get
        Set(ByVal value As QueryTypeEnum)
            mvarType = value
        End Set
    End Property

    Public Property Tag() As Object
        Get
            Return mvarTag
        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property

    Public Property QueryUsageMode() As QueryUsageMode
        Get
            Return mvarUsageMode
        End Get
        Set(ByVal value As QueryUsageMode)
            mvarUsageMode = value
        End Set
    End Property

    Public Property Text() As String
        Get
            ' Panels use the same "Sheet" fallback as sheets, stored on first read of an empty
            ' text.
            If String.IsNullOrEmpty(mvarText) Then mvarText = "Sheet"
            Return mvarText
        End Get
        Set(ByVal value As String)
            mvarText = value
        End Set
    End Property

    Public Property ID() As String
        Get
            If String.IsNullOrEmpty(mvarID) Then mvarID = GuidHelper.GetGUID(False, True)
            Return mvarID
        End Get
        Set(ByVal value As String)
            mvarID = value
        End Set
    End Property

    Public Property PanelID() As String
        Get
            ' PanelID is kept apart from ID and filled by its own generation call, so setting one
            ' leaves the other unchanged.
            If String.IsNullOrEmpty(mvarPanelID) Then mvarPanelID = GuidHelper.GetGUID(False, True)
            Return mvarPanelID
        End Get
        Set(ByVal value As String)
            mvarPanelID = value
        End Set
    End Property

    ' The data source the panel's query connects through, written into the report file.
    Public Property DataSource() As Object

    ' The panel's share of its group in percent (0 leaves it to the layout) and its description.
    Public Property Size() As Integer
    Public Property Description() As String

    Public Property Lag() As Integer
        Get
            ' Same read-time clamping as the group lag: a negative stored value reads as 0 but is
            ' kept in the field.
            If mvarLag < 0 Then Return 0
            Return mvarLag
        End Get
        Set(ByVal value As Integer)
            mvarLag = value
        End Set
    End Property

End Class
