' Provides an abstract 3D pivot chart control that subclasses fill from a pivot query and redraw.
' The base constructor stores the owner, gives the control a generated name, then calls ClearGraph
' and SetDefaultProperties to put every chart region into a fixed starting look. Settings, graph
' data and the lazily created PivotProperties key/value collection are shared state; Caption,
' UniqueName and PivotMeasures read and write that collection rather than fields of their own. The
' owning PivotTable is resolved from the stored owner and drives Remove and SourcePanelID, while
' tooltip and license answers are taken from the form that hosts the control. A mouse press makes
' an enclosing SmartPanel the active panel.
Imports System.ComponentModel
Imports C1.Win.C1Chart3D
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Strings
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions

Namespace Win.OLAP
    
    ''' <summary>
    ''' Subclasses must supply the five MustOverride members; everything else here has a working
    ''' base behaviour or a fixed answer, so a subclass only needs to override what it changes.
    ''' </summary>
    Public MustInherit Class PivotGraph3D
        Inherits C1Chart3D
        Implements ISuperToolTip
        Implements IQuery
        Implements Cydalio.Olap.Data.IPivotGraph3D
        Implements ILicense
        Implements IRemoveFromOwner
        Implements IColorSchema
        
#Region " Declares ... "
        
        Public ImageList16 As ImageList
        
        ''' <summary>
        ''' Set once by the constructor and read only through the PivotTable property, which accepts
        ''' it only when it is a PivotTable or an immediate subclass of one.
        ''' </summary>
        Protected mvarOwner As Object
        ''' <summary>
        ''' Created with a Tahoma 8 point font in the constructor; no items are added to it in this
        ''' class.
        ''' </summary>
        Protected PopupMenu As ContextMenuStrip
        
        'This holds the object that defines the graph
        'settings
        Protected mvarPivotGraph3DSetting As PivotGraph3DSetting

        'A collection of row and column properties 
        'contained in the pivot tables grids
        Protected mvarPivotProperties As PivotProperties

        'This holds a collection of pivot nodes/members and page fields for
        'the specified pivot table 
        Protected mvarPivotGraph3DData As PivotGraph3DData

        'This object is used to fill graphic data
        'from the server
        Protected mvarPivotGraph3DQuery As PivotGraph3DQuery

        'A reference variable used to determine if the
        'pivot graph query can fire events from the
        'component to the presentation tier
        Protected mvarCanFireEvents As Boolean

        'Holds the row of the selected cell  
        Protected mvarGraph3DMouseRow As Integer
        
        'Holds the column of the selected cell 
        Protected mvarGraph3DMouseColumn As Integer
        
#End Region

#Region " Abstract Methods ... "

        ''' <summary>
        ''' Abstract query members: ExecuteQuery and RefreshQuery also serve as the IQuery
        ''' implementation, so callers working through IQuery reach the subclass code directly.
        ''' </summary>
        Public MustOverride Sub PreparePivotGraphQuery(ByVal MyPanelID As String) Implements IPivotGraph.PreparePivotGraphQuery

        Public MustOverride Sub UpdatePivotGraphSetting()

        Public MustOverride Function BuildString() As String

        Public MustOverride Sub ExecuteQuery() Implements Cydalio.Solutions.IQuery.ExecuteQuery

        Public MustOverride Sub RefreshQuery() Implements Cydalio.Solutions.IQuery.RefreshQuery

#End Region
        
#Region " Constructor Code ... "
        
        ''' <summary>
        ''' Protected, so only subclasses can construct; the owner is stored before ClearGraph and
        ''' SetDefaultProperties run so overrides of those can already reach PivotTable.
        ''' </summary>
        Protected Sub New(ByVal MyOwner As Object)
            MyBase.New()
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)

            mvarOwner = MyOwner
            
            ' Each instance gets a freshly generated name, so two graphs on the same owner never
            ' share a control name.
            Me.Name = GuidHelper.GetGUID(False, True)

            ' ClearGraph and SetDefaultProperties are Overridable and called from the base
            ' constructor, so a subclass override runs before the subclass constructor body and
            ' before its field initializers have assigned anything.
            Call ClearGraph()

            ' Defaults are applied after ClearGraph, so anything ClearGraph sets on the chart can
            ' be overwritten by these defaults.
            Call SetDefaultProperties()
        End Sub

        ''' <summary>
        ''' Resets area, view, axes, styles, header, footer, legend and mouse actions in one pass;
        ''' any exception is swallowed, so a failure part way leaves earlier regions configured and
        ''' later ones at the chart's own defaults.
        ''' </summary>
        Protected Overridable Sub SetDefaultProperties()
            Try
            
                With Me.AreaStyle
                    .BackColor = Color.Transparent
                    .Border.BorderStyle = CType(1, BorderStyleEnum)
                    .ForeColor = Color.Black
                    .GradientStyle = C1.Win.C1Chart.GradientStyleEnum.None
                    .HatchStyle = C1.Win.C1Chart.HatchStyleEnum.None
                End With
            
                ' AutoFit is off and the rotation is fixed at 45, 0 and 135 degrees with
                ' perspective 2.5, so every new graph opens at the same angle; IsInteractive lets
                ' the user change it with the mouse actions set further down.
                With Me.ChartArea.View
                    .AutoFit = False
                    .BackColor = Color.Transparent
                    .Boxed = False
                    .Ceiling.IsContoured = False
                    .Ceiling.IsZoned = False
                    .Floor.IsContoured = False
                    .Floor.IsZoned = False
                    .ForeColor = Color.Black
                
                    .IsInteractive = True
                    .Perspective = 2.5
                    .RotationX = 45
                    .RotationY = 0
                    .RotationZ = 135
                    .TextRotation = CType(2, TextRotationEnum)
                    .View3D = CType(0, View3DEnum)
                
                    .XScale = 1.0
                    .YScale = 1.0
                End With
            
                'Axis Settings
                With Me.ChartArea.AxisX
                    ' The X, Y and Z blocks set identical values: labels come from the data
                    ' values, ranges and tick spacing are automatic, and the major grid is off on
                    ' all three planes, so its black zero-thickness line style has no visible
                    ' effect until a plane is switched on.
                    .AnnoFormat = CType(2, C1.Win.C1Chart.FormatEnum)
                    .AnnoFormatString = String.Empty
                    .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
                    .AnnoPosition = CType(0, AnnoPositionEnum)
                    .AnnoRotated = True
                    .AutoMajor = True
                    .AutoMinor = True
                    .AutoMax = True
                    .AutoMin = True
                    .MajorGrid.IsOnXYPlane = False
                    .MajorGrid.IsOnXZPlane = False
                    .MajorGrid.IsOnYZPlane = False
                    .MajorGrid.Style.Color = Color.Black
                    .MajorGrid.Style.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                    .MajorGrid.Style.Thickness = 0.0  'Empty 
                    .Title = String.Empty
                    .Visible = True
                End With
            
                ' Same values as the X axis; change all three blocks together to keep the axes
                ' consistent.
                With Me.ChartArea.AxisY
                    .AnnoFormat = CType(2, C1.Win.C1Chart.FormatEnum)
                    .AnnoFormatString = String.Empty
                    .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
                    .AnnoPosition = CType(0, AnnoPositionEnum)
                    .AnnoRotated = True
                    .AutoMajor = True
                    .AutoMinor = True
                    .AutoMax = True
                    .AutoMin = True
                    .MajorGrid.IsOnXYPlane = False
                    .MajorGrid.IsOnXZPlane = False
                    .MajorGrid.IsOnYZPlane = False
                    .MajorGrid.Style.Color = Color.Black
                    .MajorGrid.Style.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                    .MajorGrid.Style.Thickness = 0.0  'Empty 
                    .Title = String.Empty
                    .Visible = True
                End With
            
                With Me.ChartArea.AxisZ
                    .AnnoFormat = CType(2, C1.Win.C1Chart.FormatEnum)
                    .AnnoFormatString = String.Empty
                    .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
                    .AnnoPosition = CType(0, AnnoPositionEnum)
                    .AnnoRotated = True
                    .AutoMajor = True
                    .AutoMinor = True
                    .AutoMax = True
                    .AutoMin = True
                    .MajorGrid.IsOnXYPlane = False
                    .MajorGrid.IsOnXZPlane = False
                    .MajorGrid.IsOnYZPlane = False
                    .MajorGrid.Style.Color = Color.Black
                    .MajorGrid.Style.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                    .MajorGrid.Style.Thickness = 0.0  'Empty 
                    .Title = String.Empty
                    .Visible = True
                End With

                ' Style, FooterStyle, HeaderStyle and LegendStyle get the same transparent,
                ' borderless, centred look; only LegendStyle differs, aligning its text to the
                ' top.
                With Me.Style
                    .Autowrap = True
                    .BackColor = Color.Transparent
                    .Border.BorderStyle = CType(3, BorderStyleEnum)
                    .Border.Color = Color.Transparent
                    .Border.Thickness = 0  'Empty 
                    .ForeColor = Color.Black
                    .GradientStyle = C1.Win.C1Chart.GradientStyleEnum.None
                    .HatchStyle = C1.Win.C1Chart.HatchStyleEnum.None
                    .HorizontalAlignment = AlignHorzEnum.Center
                    .ImageAlignment = CType(5, AlignImageEnum)
                    .Opaque = True
                    .Rotation = RotationEnum.Rotate0
                    .VerticalAlignment = AlignVertEnum.Center
                    .VerticalText = False
                End With

                'Orbit Symbol Style
                Dim ChartStyle As Chart3DStyle = New Chart3DStyle

                ' One line and symbol style shared by the chart: black solid lines one unit thick
                ' with coral symbols of size 5.
                With ChartStyle
                    .LineStyle.Color = Color.Black
                    .LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                    .LineStyle.Thickness = 1
                    .SymbolStyle.Color = Color.Coral
                    .SymbolStyle.OutlineColor = Color.Transparent
                    .SymbolStyle.OutlineWidth = 1
                    .SymbolStyle.Shape = CType(1, C1.Win.C1Chart.SymbolShapeEnum)
                    .SymbolStyle.Size = 5
                End With

                ' Clearing before adding keeps exactly one style in the collection even if
                ' SetDefaultProperties runs again from a subclass.
                Me.ChartGroups.ChartStyles.Clear()
                Me.ChartGroups.ChartStyles.Add(ChartStyle)
            
                'Footer Settings
                With Me.Footer
                    ' The footer starts hidden with empty text; nothing in this class fills it.
                    .Text = String.Empty
                    .Visible = False
                End With
            
                With Me.FooterStyle
                    .Autowrap = True
                    .BackColor = Color.Transparent
                    .Border.BorderStyle = CType(3, BorderStyleEnum)
                    .Border.Color = Color.Transparent
                    .Border.Thickness = 0  'Empty 
                    .ForeColor = Color.Black
                    .GradientStyle = C1.Win.C1Chart.GradientStyleEnum.None
                    .HatchStyle = C1.Win.C1Chart.HatchStyleEnum.None
                    .HorizontalAlignment = AlignHorzEnum.Center
                    .ImageAlignment = CType(5, AlignImageEnum)
                    .Opaque = True
                    .Rotation = RotationEnum.Rotate0
                    .VerticalAlignment = AlignVertEnum.Center
                    .VerticalText = False
                End With

                ' Group0 holds the default chart type, data layout, bar widths of 80 for rows and
                ' columns, contouring with 10 automatically distributed levels, and mesh and
                ' shading colours for elevation charts, so a subclass that only loads data still
                ' gets a complete look.
                With Me.ChartGroups.Group0
                    .ChartType = CType(1, Chart3DTypeEnum)
                    .ChartData.Layout = CType(1, DataLayoutEnum)
                
                    .Bar.ColumnFormat = CType(0, BarFormatEnum)
                    .Bar.ColumnWidth = 80.0
                    .Bar.RowFormat = CType(0, BarFormatEnum)
                    .Bar.RowWidth = 80.0
                
                    .Contour.AutoDistribution = True
                    .Contour.IsContoured = True
                    .Contour.IsZoned = True
                    .Contour.NumLevels = 10
                    .Contour.ZoneMethod = CType(0, ZoneMethodEnum)
                
                    .Elevation.DepthCue = False
                    .Elevation.DropLines = False
                    .Elevation.IsMeshed = True
                    .Elevation.IsShaded = True
                    .Elevation.MeshBottomColor = Color.DarkBlue
                    .Elevation.MeshTopColor = Color.Maroon
                    .Elevation.ShadedBottomColor = Color.LightBlue
                    .Elevation.ShadedTopColor = Color.WhiteSmoke
                    ' Transparency is set to 255 while meshing and shading are both on, so the
                    ' surface colours above and the contour zones are what the user sees.
                    .Elevation.Transparency = 255
                    .Surface.IsColumnMeshShowing = True
                    .Surface.IsRowMeshShowing = True
                End With
            
                'Header Settings
                With Me.Header
                    ' The header starts hidden with empty text; Caption is stored in
                    ' PivotProperties and is not copied into the header here.
                    .Text = String.Empty
                    .Visible = False
                End With
            
                With Me.HeaderStyle
                    .Autowrap = True
                    .BackColor = Color.Transparent
                    .Border.BorderStyle = CType(3, BorderStyleEnum)
                    .Border.Color = Color.Transparent
                    .Border.Thickness = 0  'Empty 
                    .ForeColor = Color.Black
                    .GradientStyle = C1.Win.C1Chart.GradientStyleEnum.None
                    .HatchStyle = C1.Win.C1Chart.HatchStyleEnum.None
                    .HorizontalAlignment = AlignHorzEnum.Center
                    .ImageAlignment = CType(5, AlignImageEnum)
                    .Opaque = True
                    .Rotation = RotationEnum.Rotate0
                    .VerticalAlignment = AlignVertEnum.Center
                    .VerticalText = False
                End With
            
                'Legend Settings
                With Me.Legend
                    ' The legend is shown with no text of its own, so its content comes from the
                    ' chart data.
                    .Compass = CType(2, C1.Win.C1Chart.CompassEnum)
                    .Orientation = CType(0, C1.Win.C1Chart.LegendOrientationEnum)
                    .Text = String.Empty
                    .Type = CType(0, LegendTypeEnum)
                    .Visible = True
                End With
            
                With Me.LegendStyle
                    .Autowrap = True
                    .BackColor = Color.Transparent
                    .Border.BorderStyle = CType(3, BorderStyleEnum)
                    .Border.Color = Color.Transparent
                    .Border.Thickness = 0  'Empty 
                    .ForeColor = Color.Black
                    .GradientStyle = C1.Win.C1Chart.GradientStyleEnum.None
                    .HatchStyle = C1.Win.C1Chart.HatchStyleEnum.None
                    .HorizontalAlignment = AlignHorzEnum.Center
                    .ImageAlignment = CType(5, AlignImageEnum)
                    .Opaque = True
                    .Rotation = RotationEnum.Rotate0
                    .VerticalAlignment = AlignVertEnum.Top
                    .VerticalText = False
                End With
            
                ' Actions(0), Actions(1) and Actions(2) index the chart's built-in interaction
                ' list; all use the left button and are told apart by Alt, Control or no modifier.
                ' An index outside that list throws, and the catch below would then skip the
                ' contour colour set line as well.
                With Me.Interaction
                    .Enabled = True
                    .Actions(0).Enabled = True
                    .Actions(0).Modifier = Keys.Alt
                    .Actions(0).MouseButton = MouseButtons.Left
                
                    .Actions(1).Enabled = True
                    .Actions(1).Modifier = Keys.Control
                    .Actions(1).MouseButton = MouseButtons.Left
                
                    .Actions(2).Enabled = True
                    .Actions(2).MouseButton = MouseButtons.Left
                End With
            
                'Contour Data
                Me.ChartGroups.ContourStyles.ColorSet = CType(1, ColorSetEnum)
            Catch Ex As Exception
            End Try
        End Sub

#End Region
        
#Region " Query Code ... "
        
        ''' <summary>
        ''' Read-only here: mvarPivotGraph3DQuery is never assigned in this class, so it stays
        ''' Nothing until a subclass sets the field.
        ''' </summary>
        Public ReadOnly Property PivotGraph3DQuery() As PivotGraph3DQuery
            Get
                Return mvarPivotGraph3DQuery
            End Get
        End Property
        
#End Region
        
#Region " Public Properties ... "

        ''' <summary>
        ''' The graph itself: it is the 3D chart its callers draw on.
        ''' </summary>
        Public ReadOnly Property Chart3D() As C1.Win.C1Chart3D.C1Chart3D
            Get
                Return Me
            End Get
        End Property
        
        ''' <summary>
        ''' Plain field access; UpdatePivotGraphSetting is the subclass hook that brings this object
        ''' in line with the chart.
        ''' </summary>
        Public Property PivotGraph3DSetting() As Common.Graph.PivotGraph3DSetting Implements Cydalio.Olap.Data.IPivotGraph3D.PivotGraph3DSetting
            Get
                Return mvarPivotGraph3DSetting
            End Get
            Set(ByVal value As Common.Graph.PivotGraph3DSetting)
                mvarPivotGraph3DSetting = value
            End Set
        End Property
        
        ''' <summary>
        ''' When the entry is missing or its value is Nothing, a new empty CVStrings is returned
        ''' that is not stored, so adding to it changes nothing; callers must assign the list back
        ''' through the setter to keep changes.
        ''' </summary>
        Public Property PivotMeasures() As CVStrings
            Get
                
                If PivotProperties("PivotMeasures") IsNot Nothing AndAlso _
                    PivotProperties("PivotMeasures").Value IsNot Nothing Then
                    Return CType(PivotProperties("PivotMeasures").Value, CVStrings)
                Else
                    Return New CVStrings
                End If
            End Get
            Set(ByVal value As CVStrings)
                ' SetProperty records the value together with its type, so the getter's CType to
                ' CVStrings holds as long as only this setter writes the entry.
                PivotProperties.SetProperty("PivotMeasures", GetType(CVStrings), value)
            End Set
        End Property
        
        ''' <summary>
        ''' Created on first access, so every property that goes through here sees a collection even
        ''' before any values are set.
        ''' </summary>
        Public ReadOnly Property PivotProperties() As PivotProperties
            Get
                
                If mvarPivotProperties Is Nothing Then
                    mvarPivotProperties = New PivotProperties
                End If
                
                Return mvarPivotProperties
            End Get
        End Property
        
        Public Property PivotGraph3DData() As PivotGraph3DData
            Get
                Return mvarPivotGraph3DData
            End Get
            Set(ByVal Value As PivotGraph3DData)
                mvarPivotGraph3DData = Value
            End Set
        End Property
        
        ''' <summary>
        ''' A missing entry and a Nothing value both read back as String.Empty, so callers cannot
        ''' tell an unset caption from an empty one.
        ''' </summary>
        Public Property Caption() As String
            Get
                
                If PivotProperties("Caption") IsNot Nothing AndAlso _
                    PivotProperties("Caption").Value IsNot Nothing Then
                    Return CStr(PivotProperties("Caption").Value)
                Else
                    Return String.Empty
                End If
            End Get
            Set(ByVal value As String)
                
                PivotProperties.SetProperty("Caption", GetType(String), value)
            End Set
        End Property
        
        ''' <summary>
        ''' Same storage and empty-value rule as Caption, under the key UniqueName.
        ''' </summary>
        Public Property UniqueName() As String
            Get
                
                If PivotProperties("UniqueName") IsNot Nothing AndAlso _
                    PivotProperties("UniqueName").Value IsNot Nothing Then
                    Return CStr(PivotProperties("UniqueName").Value)
                Else
                    Return String.Empty
                End If
            End Get
            Set(ByVal value As String)
                PivotProperties.SetProperty("UniqueName", GetType(String), value)
            End Set
        End Property
        
        ''' <summary>
        ''' Matches only a parent of exactly SmartPanel type; under any other parent, including a
        ''' subclass of SmartPanel, a new GUID is generated on every read, so two reads return
        ''' different values.
        ''' </summary>
        Public ReadOnly Property PanelID() As String
            Get
                Dim Panel As SmartPanel = Nothing
                Dim HasParentPanel As Boolean = Me.Parent IsNot Nothing AndAlso _
                    Me.Parent.GetType Is GetType(SmartPanel)
                
                If HasParentPanel Then
                    Panel = DirectCast(Me.Parent, SmartPanel)
                    
                    Return DirectCast(Panel.PanelID, String)
                Else
                    Return GuidHelper.GetGUID(False, True)
                End If
            End Get
        End Property
        
        ''' <summary>
        ''' This matches an owner of exactly PivotTable type or an immediate subclass of it, as the
        ''' PivotTable property does. A deeper subclass yields an empty string.
        ''' </summary>
        Public ReadOnly Property SourcePanelID() As String
            Get
                
                Dim MyTable As PivotTable = Me.PivotTable
                Return If(MyTable Is Nothing, String.Empty, MyTable.PanelID)
            End Get
        End Property
        
        ''' <summary>
        ''' BaseType is checked before the exact type: an owner of class A that inherits PivotTable
        ''' is accepted, but class B inheriting A has BaseType A and yields Nothing.
        ''' </summary>
        Public ReadOnly Property PivotTable() As PivotTable
            Get
                
                If Me.mvarOwner Is Nothing Then
                    Return Nothing
                    
                ElseIf Me.mvarOwner.GetType.BaseType Is GetType(PivotTable) Then
                    Return DirectCast(Me.mvarOwner, PivotTable)
                    
                ElseIf Me.mvarOwner.GetType Is GetType(PivotTable) Then
                    Return DirectCast(Me.mvarOwner, PivotTable)
                    
                Else
                    Return Nothing
                End If
            End Get
        End Property
        
        ''' <summary>
        ''' Plain flag stored for IQuery callers; nothing in this class reads it.
        ''' </summary>
        Public Property CanFireEvents() As Boolean Implements Cydalio.Solutions.IQuery.CanFireEvents
            Get
                Return mvarCanFireEvents
            End Get
            Set(ByVal MyValue As Boolean)
                mvarCanFireEvents = MyValue
            End Set
        End Property
        
#End Region
        
#Region " IQuery Methods and Properties ... "
        
        ''' <summary>
        ''' CancelQuery, ChangeDataSource, ExecuteParameters and SaveQuery have no base behaviour,
        ''' so calls through IQuery on this class have no effect unless a subclass hides them.
        ''' </summary>
        Public Sub CancelQuery() Implements Cydalio.Solutions.IQuery.CancelQuery
            
        End Sub
        
        Public Sub ChangeDataSource(ByVal MyDataSource As DataSource) Implements Cydalio.Solutions.IQuery.ChangeDataSource
            
        End Sub
        
        Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements Cydalio.Solutions.IQuery.ChangeValue
            
        End Function
        
        ''' <summary>
        ''' Overridable so a subclass can report its command text; the base answer is always an
        ''' empty string.
        ''' </summary>
        Public ReadOnly Overridable Property CommandText() As String Implements Cydalio.Solutions.IQuery.CommandText
            Get
                
                Return String.Empty
            End Get
        End Property
        
        Public Sub ExecuteParameters() Implements Cydalio.Solutions.IQuery.ExecuteParameters
            
        End Sub
        
        Public ReadOnly Property IsExecuting() As Boolean Implements Cydalio.Solutions.IQuery.IsExecuting
            Get
                
            End Get
        End Property
        
        ''' <summary>
        ''' Always Nothing here; IQuery callers must handle a graph without parameters.
        ''' </summary>
        Public ReadOnly Property PivotParameters() As PivotParameters Implements Cydalio.Solutions.IQuery.PivotParameters
            Get
                
                Return Nothing
            End Get
        End Property
        
        ''' <summary>
        ''' Overridable like CommandText; the base class reports no data source.
        ''' </summary>
        Public ReadOnly Overridable Property QueryDataSource() As DataSource Implements Cydalio.Solutions.IQuery.QueryDataSource
            Get
                
                Return Nothing
            End Get
        End Property
        
        ''' <summary>
        ''' Constant answer that identifies this control as a 3D pivot graph to code holding it as
        ''' IQuery.
        ''' </summary>
        Public ReadOnly Property QueryType() As Cydalio.Solutions.QueryTypeEnum Implements Cydalio.Solutions.IQuery.QueryType
            Get
                
                Return QueryTypeEnum.PivotGraph3D
                
            End Get
        End Property
        
        Public Overridable Property QueryUsageMode() As Cydalio.Solutions.QueryUsageMode Implements Cydalio.Solutions.IQuery.QueryUsageMode
            Get
                
            End Get
            Set(ByVal value As Cydalio.Solutions.QueryUsageMode)
                
            End Set
        End Property
        
        Public Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements Cydalio.Solutions.IQuery.SaveQuery
            
        End Sub
        
#End Region
        
#Region " ISuperToolTip Code ... "
        
        ''' <summary>
        ''' The value always comes from the hosting form: False when the control is not yet on a
        ''' form or the form does not implement ISuperToolTip. The setter ignores assignments.
        ''' </summary>
        Public Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
            Get
                Dim ParentForm As Form
                Dim bReturn As Boolean
                Dim Type As Type = Nothing
                    
                Dim bShow As Boolean
                    
                ' FindForm walks up the parent chain, so the answer changes as the control is
                ' added to or removed from a form.
                ParentForm = Me.FindForm
                    
                If ParentForm IsNot Nothing Then
                    Type = ParentForm.GetType.GetInterface(GetType(Cydalio.Common.ISuperToolTip).Name)
                        
                    bShow = Not (Type Is Nothing)
                        
                    ' The interface lookup runs first, so the cast to ISuperToolTip is only
                    ' reached when the form type reports that interface.
                    If bShow AndAlso Type.IsInterface Then _
                        bReturn = CType(ParentForm, Cydalio.Common.ISuperToolTip).ShowToolTips
                End If
                
                Return bReturn
            End Get
            Set(ByVal value As Boolean)
                
            End Set
        End Property
        
        ''' <summary>
        ''' Follows the same form lookup as ShowToolTips and hands back the form's tooltip
        ''' component, or Nothing when there is no form or it lacks ISuperToolTip.
        ''' </summary>
        Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
            Get
                Dim Type As Type = Nothing
                Dim PForm As Form = Nothing
                
                Dim bShow As Boolean
                
                PForm = Me.FindForm
                
                bShow = Not (PForm Is Nothing)
                
                If bShow Then
                    Type = PForm.GetType.GetInterface(GetType(Cydalio.Common.ISuperToolTip).Name)
                    
                    'Show the tooltip only if the interface ISuperToolTip
                    'is implemented in the parent form 
                    If Not (Type Is Nothing) AndAlso Type.IsInterface Then
                        Return CType(PForm, ISuperToolTip).C1SuperTooltip
                    End If
                End If
                
                Return Nothing
            End Get
        End Property
        
#End Region
        
#Region " IControl Methods ... "
        
        ''' <summary>
        ''' Falls back to Free_Edition whenever the control is not on a form, such as during
        ''' construction, or the form does not implement ILicense; otherwise the form's license is
        ''' returned unchanged.
        ''' </summary>
        Public ReadOnly Property License() As Common.Constants.LicenseEnum Implements ILicense.License
            Get
                Dim Type As Type
                Dim PForm As Form
                
                Dim bShow As Boolean
                
                'Set the License equal to Free Edition
                Dim _License As Common.Constants.LicenseEnum = Common.Constants.LicenseEnum.Free_Edition
                
                PForm = Me.FindForm
                
                bShow = Not (PForm Is Nothing)
                
                If bShow Then
                    Type = PForm.GetType.GetInterface(GetType(Cydalio.Common.ILicense).Name)
                    
                    'Take the license only if the interface ILicense
                    'is implemented in the parent form 
                    If Not (Type Is Nothing) AndAlso Type.IsInterface Then
                        Return CType(PForm, Cydalio.Common.ILicense).License
                    End If
                End If
                
                Return _License
            End Get
        End Property
        
        ''' <summary>
        ''' Always reports Silver; assigned values are discarded, so the colour schema cannot be
        ''' changed through this class.
        ''' </summary>
        Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
            Get
                
                Return Cydalio.Common.Constants.ColorSchemaEnum.Silver
            End Get
            Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
                
            End Set
        End Property
        
#End Region
        
#Region " Public Methods. ... "
        
        ''' <summary>
        ''' Base version does nothing; it runs from the base constructor before
        ''' SetDefaultProperties, so overrides must not depend on subclass fields having been set.
        ''' </summary>
        Public Overridable Sub ClearGraph()
            Try
            
            Catch Ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Goes through PivotTable, so a graph whose owner is not accepted there is never removed;
        ''' the count check skips Remove when the table holds no 3D graphs.
        ''' </summary>
        Public Overridable Sub Remove() Implements IRemoveFromOwner.Remove
            If Me.PivotTable Is Nothing Then
                Exit Sub
            ElseIf Me.PivotTable.PivotGraphs3D.Count <= 0 Then
                Exit Sub
            Else
                Me.PivotTable.PivotGraphs3D.Remove(Me)
            End If
        End Sub
        
#End Region
        
#Region " Control Event Procedures ... "
        
        ''' <summary>
        ''' Uses the same exact SmartPanel type test as PanelID; OnPanelChanged then makes that
        ''' panel the active one, which other panel-level code relies on when it acts on the current
        ''' panel.
        ''' </summary>
        Protected Overridable Sub OnPivotGraphMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
            Dim ParentPanel As SmartPanel = Nothing
            Dim HasParentPanel As Boolean
            
            If Me.Parent IsNot Nothing Then _
                HasParentPanel = Me.Parent.GetType Is GetType(SmartPanel)
            
            If HasParentPanel Then
                ParentPanel = DirectCast(Me.Parent, SmartPanel)
                
                'Set the parent panel as the active panel
                ParentPanel.OnPanelChanged()
            End If
        End Sub
        
        ''' <summary>
        ''' Overridable hook wired to MouseMove with no base behaviour; subclasses put mouse
        ''' tracking here.
        ''' </summary>
        Protected Overridable Sub OnPivotGrap3DMouseMove(ByVal MySender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        End Sub
        
        ''' <summary>
        ''' Overridable hook wired to MouseUp with no base behaviour; subclasses handle the end of a
        ''' click or drag here.
        ''' </summary>
        Protected Overridable Sub OnPivotGraph3DMouseUp(ByVal MySender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        End Sub
        
#End Region
        
    End Class
    
End Namespace
