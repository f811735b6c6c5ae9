' Holds one named color scheme for a pivot graph: a background color, a plot-area color, fifty
' numbered data-point colors, and two flags that tag the scheme as user-defined or default. The
' constructor fills every color with a fixed built-in palette, so a new instance is usable without
' further setup. Callers then read or overwrite single colors through the matching properties.
' Clone builds a fresh instance and copies only the color values onto it. Nothing here checks a
' value, orders calls or links one member to another, so every property can be set at any time and
' in any order.
Imports System.Drawing
Namespace Graph
''' <summary>
''' A plain mutable class with no Equals or GetHashCode override, so two schemes compare equal only
''' when they are the same reference, even if every color matches; code that looks for a scheme in a
''' list by value has to compare the properties itself.
''' </summary>
Public Class PivotGraphColorSchema

    ''' <summary>
    ''' Set to String.Empty by the constructor, so a fresh scheme never holds Nothing here; the
    ''' ItemName setter does no check, though, so a caller can still store Nothing later.
    ''' </summary>
    Private mvarItemName As String
    ''' <summary>
    ''' Only the IsUserDefined property reads or writes this flag. Clone does not copy it, so a
    ''' cloned scheme always starts with False.
    ''' </summary>
    Private mvarIsUserDefined As Boolean
    ''' <summary>
    ''' Filled by the constructor through the BackgroundColor property and copied by Clone, together
    ''' with the plot-area color.
    ''' </summary>
    Private mvarBackgroundColor As Color
    ''' <summary>
    ''' Kept apart from the background color so the plotting region can differ from the surrounding
    ''' area; it gets the same default as the background.
    ''' </summary>
    Private mvarPlotAreaColor As Color
    ''' <summary>
    ''' Nothing in this class ties this flag to IsUserDefined or to other instances, so two schemes
    ''' can both be marked as default; any such rule lives in the calling code.
    ''' </summary>
    Private mvarIsDefault As Boolean
    ''' <summary>
    ''' Fifty data-point colors follow, numbered from 1, one field each instead of an array, so no
    ''' loop or index reaches them. A caller that picks a color by series position has to map the
    ''' number to the matching property itself. Adding a slot means four edits that must stay in
    ''' step: a field, a default in the constructor, a copy line in Clone and a new property.
    ''' </summary>
    Private mvarDataPoint1Color As Color
    Private mvarDataPoint2Color As Color
    Private mvarDataPoint3Color As Color
    Private mvarDataPoint4Color As Color
    Private mvarDataPoint5Color As Color
    Private mvarDataPoint6Color As Color
    Private mvarDataPoint7Color As Color
    Private mvarDataPoint8Color As Color
    Private mvarDataPoint9Color As Color
    Private mvarDataPoint10Color As Color
    Private mvarDataPoint11Color As Color
    Private mvarDataPoint12Color As Color
    Private mvarDataPoint13Color As Color
    Private mvarDataPoint14Color As Color
    Private mvarDataPoint15Color As Color
    Private mvarDataPoint16Color As Color
    Private mvarDataPoint17Color As Color
    Private mvarDataPoint18Color As Color
    Private mvarDataPoint19Color As Color
    Private mvarDataPoint20Color As Color
    Private mvarDataPoint21Color As Color
    Private mvarDataPoint22Color As Color
    Private mvarDataPoint23Color As Color
    Private mvarDataPoint24Color As Color
    Private mvarDataPoint25Color As Color
    Private mvarDataPoint26Color As Color
    Private mvarDataPoint27Color As Color
    Private mvarDataPoint28Color As Color
    Private mvarDataPoint29Color As Color
    Private mvarDataPoint30Color As Color
    Private mvarDataPoint31Color As Color
    Private mvarDataPoint32Color As Color
    Private mvarDataPoint33Color As Color
    Private mvarDataPoint34Color As Color
    Private mvarDataPoint35Color As Color
    Private mvarDataPoint36Color As Color
    Private mvarDataPoint37Color As Color
    Private mvarDataPoint38Color As Color
    Private mvarDataPoint39Color As Color
    Private mvarDataPoint40Color As Color
    Private mvarDataPoint41Color As Color
    Private mvarDataPoint42Color As Color
    Private mvarDataPoint43Color As Color
    Private mvarDataPoint44Color As Color
    Private mvarDataPoint45Color As Color
    Private mvarDataPoint46Color As Color
    Private mvarDataPoint47Color As Color
    Private mvarDataPoint48Color As Color
    Private mvarDataPoint49Color As Color
    ''' <summary>
    ''' Last of the fixed slots; nothing in this class wraps around or repeats colors when a chart
    ''' has more than fifty series, so that case is up to the caller.
    ''' </summary>
    Private mvarDataPoint50Color As Color

#Region "Constructor"
    ''' <summary>
    ''' Sets every member to a known value, so a scheme made with New is complete before any caller
    ''' touches it. Clone relies on this as well, because it starts from New and then overwrites
    ''' only the colors.
    ''' </summary>
    Public Sub New()
        ' The name and the two flags are written straight to their fields, while the colors go
        ' through their properties. The setters do nothing but assign, so both routes have the
        ' same effect.
        Me.mvarItemName = String.Empty
        Me.mvarIsUserDefined = False
        Me.mvarIsDefault = False
        ' ColorTranslator.FromOle reads the integer as an OLE color, with red in the lowest byte,
        ' green in the next and blue in the third, so a plain hex RGB value typed here would come
        ' out with red and blue swapped. The plot area gets the same value as the background.
        Me.BackgroundColor = ColorTranslator.FromOle(16777215)
        Me.PlotAreaColor = ColorTranslator.FromOle(16777215)
        ' From here on each data point gets its own palette entry. The order only matters to
        ' callers that hand out colors by series number, so reordering these lines changes which
        ' color each series gets in charts that use the defaults.
        Me.DataPoint1Color = ColorTranslator.FromOle(128)
        Me.DataPoint2Color = ColorTranslator.FromOle(166)
        Me.DataPoint3Color = ColorTranslator.FromOle(242)
        Me.DataPoint4Color = ColorTranslator.FromOle(8947967)
        Me.DataPoint5Color = ColorTranslator.FromOle(16751615)
        Me.DataPoint6Color = ColorTranslator.FromOle(16734719)
        Me.DataPoint7Color = ColorTranslator.FromOle(13959381)
        Me.DataPoint8Color = ColorTranslator.FromOle(10420383)
        Me.DataPoint9Color = ColorTranslator.FromOle(3037952)
        Me.DataPoint10Color = ColorTranslator.FromOle(5283584)
        Me.DataPoint11Color = ColorTranslator.FromOle(8716041)
        Me.DataPoint12Color = ColorTranslator.FromOle(13303701)
        Me.DataPoint13Color = ColorTranslator.FromOle(11206655)
        Me.DataPoint14Color = ColorTranslator.FromOle(6488063)
        Me.DataPoint15Color = ColorTranslator.FromOle(56797)
        Me.DataPoint16Color = ColorTranslator.FromOle(35980)
        Me.DataPoint17Color = ColorTranslator.FromOle(17028)
        Me.DataPoint18Color = ColorTranslator.FromOle(28895)
        Me.DataPoint19Color = ColorTranslator.FromOle(3381759)
        Me.DataPoint20Color = ColorTranslator.FromOle(10801663)
        Me.DataPoint21Color = ColorTranslator.FromOle(12058551)
        Me.DataPoint22Color = ColorTranslator.FromOle(5898073)
        Me.DataPoint23Color = ColorTranslator.FromOle(50176)
        Me.DataPoint24Color = ColorTranslator.FromOle(32000)
        Me.DataPoint25Color = ColorTranslator.FromOle(4671267)
        Me.DataPoint26Color = ColorTranslator.FromOle(8421440)
        Me.DataPoint27Color = ColorTranslator.FromOle(12303223)
        Me.DataPoint28Color = ColorTranslator.FromOle(14277043)
        Me.DataPoint29Color = ColorTranslator.FromOle(13816530)
        Me.DataPoint30Color = ColorTranslator.FromOle(11579568)
        Me.DataPoint31Color = ColorTranslator.FromOle(8224125)
        Me.DataPoint32Color = ColorTranslator.FromOle(4868682)
        Me.DataPoint33Color = ColorTranslator.FromOle(2576464)
        Me.DataPoint34Color = ColorTranslator.FromOle(4227200)
        Me.DataPoint35Color = ColorTranslator.FromOle(5548457)
        Me.DataPoint36Color = ColorTranslator.FromOle(9554120)
        Me.DataPoint37Color = ColorTranslator.FromOle(9934847)
        Me.DataPoint38Color = ColorTranslator.FromOle(5329407)
        Me.DataPoint39Color = ColorTranslator.FromOle(855551)
        Me.DataPoint40Color = ColorTranslator.FromOle(159)
        ' Like every other entry here, this value is converted by FromOle, so it has to be written
        ' as an OLE integer and not as an RGB or ARGB value.
        Me.DataPoint41Color = ColorTranslator.FromOle(1)
        Me.DataPoint42Color = ColorTranslator.FromOle(3355443)
        Me.DataPoint43Color = ColorTranslator.FromOle(7237230)
        Me.DataPoint44Color = ColorTranslator.FromOle(11382189)
        Me.DataPoint45Color = ColorTranslator.FromOle(12713860)
        Me.DataPoint46Color = ColorTranslator.FromOle(16776960)
        Me.DataPoint47Color = ColorTranslator.FromOle(11776768)
        Me.DataPoint48Color = ColorTranslator.FromOle(8684544)
        Me.DataPoint49Color = ColorTranslator.FromOle(52942)
        ' The palette ends with the fiftieth slot. A new slot would also need a default added
        ' here, or it would stay at the Color structure's default value.
        Me.DataPoint50Color = ColorTranslator.FromOle(6029311)
    End Sub



#End Region

#Region "Members"
    ''' <summary>
    ''' Returns a new, separate scheme with the same background, plot-area and data-point colors.
    ''' The name and both flags are not copied, so the clone reports an empty ItemName and False for
    ''' IsUserDefined and IsDefault until the caller sets them.
    ''' </summary>
    Public Function Clone() As PivotGraphColorSchema
        ' Calling New first runs the constructor, so the clone briefly holds the full default
        ' palette before the lines below overwrite each color. Any member not copied below keeps
        ' its constructor value.
        Dim objPivotGraphColorSchema As New PivotGraphColorSchema
        ' System.Drawing.Color is a structure, so each assignment copies the value; changing a
        ' color on the clone later does not touch the source scheme, and the reverse holds too.
        objPivotGraphColorSchema.BackgroundColor = mvarBackgroundColor
        objPivotGraphColorSchema.PlotAreaColor = mvarPlotAreaColor
        ' The copy reads the private fields of this instance and writes through the clone's public
        ' properties. Since both sides are plain storage, the result is the same as copying
        ' property to property.
        objPivotGraphColorSchema.DataPoint1Color = mvarDataPoint1Color
        objPivotGraphColorSchema.DataPoint2Color = mvarDataPoint2Color
        objPivotGraphColorSchema.DataPoint3Color = mvarDataPoint3Color
        objPivotGraphColorSchema.DataPoint4Color = mvarDataPoint4Color
        objPivotGraphColorSchema.DataPoint5Color = mvarDataPoint5Color
        objPivotGraphColorSchema.DataPoint6Color = mvarDataPoint6Color
        objPivotGraphColorSchema.DataPoint7Color = mvarDataPoint7Color
        objPivotGraphColorSchema.DataPoint8Color = mvarDataPoint8Color
        objPivotGraphColorSchema.DataPoint9Color = mvarDataPoint9Color
        objPivotGraphColorSchema.DataPoint10Color = mvarDataPoint10Color
        objPivotGraphColorSchema.DataPoint11Color = mvarDataPoint11Color
        objPivotGraphColorSchema.DataPoint12Color = mvarDataPoint12Color
        objPivotGraphColorSchema.DataPoint13Color = mvarDataPoint13Color
        objPivotGraphColorSchema.DataPoint14Color = mvarDataPoint14Color
        objPivotGraphColorSchema.DataPoint15Color = mvarDataPoint15Color
        objPivotGraphColorSchema.DataPoint16Color = mvarDataPoint16Color
        objPivotGraphColorSchema.DataPoint17Color = mvarDataPoint17Color
        objPivotGraphColorSchema.DataPoint18Color = mvarDataPoint18Color
        objPivotGraphColorSchema.DataPoint19Color = mvarDataPoint19Color
        objPivotGraphColorSchema.DataPoint20Color = mvarDataPoint20Color
        objPivotGraphColorSchema.DataPoint21Color = mvarDataPoint21Color
        objPivotGraphColorSchema.DataPoint22Color = mvarDataPoint22Color
        objPivotGraphColorSchema.DataPoint23Color = mvarDataPoint23Color
        objPivotGraphColorSchema.DataPoint24Color = mvarDataPoint24Color
        objPivotGraphColorSchema.DataPoint25Color = mvarDataPoint25Color
        objPivotGraphColorSchema.DataPoint26Color = mvarDataPoint26Color
        objPivotGraphColorSchema.DataPoint27Color = mvarDataPoint27Color
        objPivotGraphColorSchema.DataPoint28Color = mvarDataPoint28Color
        objPivotGraphColorSchema.DataPoint29Color = mvarDataPoint29Color
        objPivotGraphColorSchema.DataPoint30Color = mvarDataPoint30Color
        objPivotGraphColorSchema.DataPoint31Color = mvarDataPoint31Color
        objPivotGraphColorSchema.DataPoint32Color = mvarDataPoint32Color
        objPivotGraphColorSchema.DataPoint33Color = mvarDataPoint33Color
        objPivotGraphColorSchema.DataPoint34Color = mvarDataPoint34Color
        objPivotGraphColorSchema.DataPoint35Color = mvarDataPoint35Color
        objPivotGraphColorSchema.DataPoint36Color = mvarDataPoint36Color
        objPivotGraphColorSchema.DataPoint37Color = mvarDataPoint37Color
        objPivotGraphColorSchema.DataPoint38Color = mvarDataPoint38Color
        objPivotGraphColorSchema.DataPoint39Color = mvarDataPoint39Color
        objPivotGraphColorSchema.DataPoint40Color = mvarDataPoint40Color
        objPivotGraphColorSchema.DataPoint41Color = mvarDataPoint41Color
        objPivotGraphColorSchema.DataPoint42Color = mvarDataPoint42Color
        objPivotGraphColorSchema.DataPoint43Color = mvarDataPoint43Color
        objPivotGraphColorSchema.DataPoint44Color = mvarDataPoint44Color
        objPivotGraphColorSchema.DataPoint45Color = mvarDataPoint45Color
        objPivotGraphColorSchema.DataPoint46Color = mvarDataPoint46Color
        objPivotGraphColorSchema.DataPoint47Color = mvarDataPoint47Color
        objPivotGraphColorSchema.DataPoint48Color = mvarDataPoint48Color
        objPivotGraphColorSchema.DataPoint49Color = mvarDataPoint49Color
        ' Every data-point slot from 1 to 50 has a copy line here, so a new slot added to the
        ' class would also need one, or its clone would keep the constructor default.
        objPivotGraphColorSchema.DataPoint50Color = mvarDataPoint50Color
        ' The returned object has no link back to this one, so it can be edited and stored as a
        ' separate scheme.
        Return objPivotGraphColorSchema
    End Function

    ''' <summary>
    ''' Each data-point property is a plain get and set on its own field, with no validation and no
    ''' change notification, so any Color, including Color.Empty, is accepted and stored as given.
    ''' </summary>
    Public Property DataPoint1Color() As Color
        Get
            Return mvarDataPoint1Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint1Color = value
        End Set
    End Property

    ''' <summary>
    ''' As with slot 1, a new value takes effect for the next reader of this property; nothing here
    ''' redraws or tells other objects about the change.
    ''' </summary>
    Public Property DataPoint2Color() As Color
        Get
            Return mvarDataPoint2Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint2Color = value
        End Set
    End Property

    Public Property DataPoint3Color() As Color
        Get
            Return mvarDataPoint3Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint3Color = value
        End Set
    End Property

    Public Property DataPoint4Color() As Color
        Get
            Return mvarDataPoint4Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint4Color = value
        End Set
    End Property

    Public Property DataPoint5Color() As Color
        Get
            Return mvarDataPoint5Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint5Color = value
        End Set
    End Property

    Public Property DataPoint6Color() As Color
        Get
            Return mvarDataPoint6Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint6Color = value
        End Set
    End Property

    Public Property DataPoint7Color() As Color
        Get
            Return mvarDataPoint7Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint7Color = value
        End Set
    End Property

    Public Property DataPoint8Color() As Color
        Get
            Return mvarDataPoint8Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint8Color = value
        End Set
    End Property

    Public Property DataPoint9Color() As Color
        Get
            Return mvarDataPoint9Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint9Color = value
        End Set
    End Property

    ''' <summary>
    ''' Slot numbers have no gaps from 1 to 50, so code that builds a property name from a number
    ''' and looks it up by reflection would find a match for each number in that range.
    ''' </summary>
    Public Property DataPoint10Color() As Color
        Get
            Return mvarDataPoint10Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint10Color = value
        End Set
    End Property

    Public Property DataPoint11Color() As Color
        Get
            Return mvarDataPoint11Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint11Color = value
        End Set
    End Property

    Public Property DataPoint12Color() As Color
        Get
            Return mvarDataPoint12Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint12Color = value
        End Set
    End Property

    Public Property DataPoint13Color() As Color
        Get
            Return mvarDataPoint13Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint13Color = value
        End Set
    End Property

    Public Property DataPoint14Color() As Color
        Get
            Return mvarDataPoint14Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint14Color = value
        End Set
    End Property

    Public Property DataPoint15Color() As Color
        Get
            Return mvarDataPoint15Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint15Color = value
        End Set
    End Property

    Public Property DataPoint16Color() As Color
        Get
            Return mvarDataPoint16Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint16Color = value
        End Set
    End Property

    Public Property DataPoint17Color() As Color
        Get
            Return mvarDataPoint17Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint17Color = value
        End Set
    End Property

    Public Property DataPoint18Color() As Color
        Get
            Return mvarDataPoint18Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint18Color = value
        End Set
    End Property

    Public Property DataPoint19Color() As Color
        Get
            Return mvarDataPoint19Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint19Color = value
        End Set
    End Property

    ''' <summary>
    ''' Setting one slot never changes any other slot, so callers can update a few series colors and
    ''' leave the rest of the palette as it is.
    ''' </summary>
    Public Property DataPoint20Color() As Color
        Get
            Return mvarDataPoint20Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint20Color = value
        End Set
    End Property

    Public Property DataPoint21Color() As Color
        Get
            Return mvarDataPoint21Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint21Color = value
        End Set
    End Property

    Public Property DataPoint22Color() As Color
        Get
            Return mvarDataPoint22Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint22Color = value
        End Set
    End Property

    Public Property DataPoint23Color() As Color
        Get
            Return mvarDataPoint23Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint23Color = value
        End Set
    End Property

    Public Property DataPoint24Color() As Color
        Get
            Return mvarDataPoint24Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint24Color = value
        End Set
    End Property

    Public Property DataPoint25Color() As Color
        Get
            Return mvarDataPoint25Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint25Color = value
        End Set
    End Property

    Public Property DataPoint26Color() As Color
        Get
            Return mvarDataPoint26Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint26Color = value
        End Set
    End Property

    Public Property DataPoint27Color() As Color
        Get
            Return mvarDataPoint27Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint27Color = value
        End Set
    End Property

    Public Property DataPoint28Color() As Color
        Get
            Return mvarDataPoint28Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint28Color = value
        End Set
    End Property

    Public Property DataPoint29Color() As Color
        Get
            Return mvarDataPoint29Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint29Color = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns a copy of the stored structure, so changing the returned value in the
    ''' calling code does not change the scheme; the setter has to be called.
    ''' </summary>
    Public Property DataPoint30Color() As Color
        Get
            Return mvarDataPoint30Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint30Color = value
        End Set
    End Property

    Public Property DataPoint31Color() As Color
        Get
            Return mvarDataPoint31Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint31Color = value
        End Set
    End Property

    Public Property DataPoint32Color() As Color
        Get
            Return mvarDataPoint32Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint32Color = value
        End Set
    End Property

    Public Property DataPoint33Color() As Color
        Get
            Return mvarDataPoint33Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint33Color = value
        End Set
    End Property

    Public Property DataPoint34Color() As Color
        Get
            Return mvarDataPoint34Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint34Color = value
        End Set
    End Property

    Public Property DataPoint35Color() As Color
        Get
            Return mvarDataPoint35Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint35Color = value
        End Set
    End Property

    Public Property DataPoint36Color() As Color
        Get
            Return mvarDataPoint36Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint36Color = value
        End Set
    End Property

    Public Property DataPoint37Color() As Color
        Get
            Return mvarDataPoint37Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint37Color = value
        End Set
    End Property

    Public Property DataPoint38Color() As Color
        Get
            Return mvarDataPoint38Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint38Color = value
        End Set
    End Property

    Public Property DataPoint39Color() As Color
        Get
            Return mvarDataPoint39Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint39Color = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other slots, this one keeps whatever value was last set, whether from the
    ''' constructor default, a Clone copy or a direct assignment.
    ''' </summary>
    Public Property DataPoint40Color() As Color
        Get
            Return mvarDataPoint40Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint40Color = value
        End Set
    End Property

    Public Property DataPoint41Color() As Color
        Get
            Return mvarDataPoint41Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint41Color = value
        End Set
    End Property

    Public Property DataPoint42Color() As Color
        Get
            Return mvarDataPoint42Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint42Color = value
        End Set
    End Property

    Public Property DataPoint43Color() As Color
        Get
            Return mvarDataPoint43Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint43Color = value
        End Set
    End Property

    Public Property DataPoint44Color() As Color
        Get
            Return mvarDataPoint44Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint44Color = value
        End Set
    End Property

    Public Property DataPoint45Color() As Color
        Get
            Return mvarDataPoint45Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint45Color = value
        End Set
    End Property

    Public Property DataPoint46Color() As Color
        Get
            Return mvarDataPoint46Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint46Color = value
        End Set
    End Property

    Public Property DataPoint47Color() As Color
        Get
            Return mvarDataPoint47Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint47Color = value
        End Set
    End Property

    Public Property DataPoint48Color() As Color
        Get
            Return mvarDataPoint48Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint48Color = value
        End Set
    End Property

    Public Property DataPoint49Color() As Color
        Get
            Return mvarDataPoint49Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint49Color = value
        End Set
    End Property

    ''' <summary>
    ''' Highest slot. Nothing in this class stops a caller from asking for a color beyond fifty;
    ''' such code simply finds no matching property.
    ''' </summary>
    Public Property DataPoint50Color() As Color
        Get
            Return mvarDataPoint50Color
        End Get
        Set(ByVal value As Color)
            mvarDataPoint50Color = value
        End Set
    End Property

    ''' <summary>
    ''' The name is only stored and returned. No check is made for uniqueness, length or Nothing,
    ''' and Clone does not copy it, so a cloned scheme needs its own name.
    ''' </summary>
    Public Property ItemName() As String
        Get
            Return mvarItemName
        End Get
        Set(ByVal value As String)
            mvarItemName = value
        End Set
    End Property

    ''' <summary>
    ''' Starts with the constructor default and is carried over by Clone. The setter takes any Color
    ''' without checks.
    ''' </summary>
    Public Property BackgroundColor() As Color
        Get
            Return mvarBackgroundColor
        End Get
        Set(ByVal value As Color)
            mvarBackgroundColor = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of BackgroundColor after construction; setting one never changes the other, even
    ''' though both start with the same value.
    ''' </summary>
    Public Property PlotAreaColor() As Color
        Get
            Return mvarPlotAreaColor
        End Get
        Set(ByVal value As Color)
            mvarPlotAreaColor = value
        End Set
    End Property

    ''' <summary>
    ''' A stored flag with no side effects. Setting it does not change IsDefault or any color, and
    ''' Clone resets it to False on the copy.
    ''' </summary>
    Public Property IsUserDefined() As Boolean
        Get
            Return mvarIsUserDefined
        End Get
        Set(ByVal value As Boolean)
            mvarIsUserDefined = value
        End Set
    End Property

    ''' <summary>
    ''' Like IsUserDefined, this flag is only stored, is not copied by Clone, and is not checked
    ''' against other schemes, so keeping a single default is up to the code that manages the
    ''' collection of schemes.
    ''' </summary>
    Public Property IsDefault() As Boolean
        Get
            Return mvarIsDefault
        End Get
        Set(ByVal value As Boolean)
            mvarIsDefault = value
        End Set
    End Property

#End Region
End Class
End Namespace
