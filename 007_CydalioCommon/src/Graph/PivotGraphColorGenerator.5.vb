' Gives the generator one colour per chart data point (43 to 50), plus background and plot-area
' colours, two flags and a name. Each colour property works the same way: the getter fills its
' backing field with a fixed opaque ARGB default on first read and then returns the field, so an
' unset colour never comes back empty. ItemName and Name share one backing string, so writing
' either changes what the other returns.
Imports System.Diagnostics.CodeAnalysis
Imports System.Drawing

Namespace Graph
Partial Public Class PivotGraphColorGenerator


    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property DataPoint43Color() As Color
        Get
            ' Color.IsEmpty is true only for an uninitialised Color, so the default is applied
            ' once and is written into the field, not just returned. Later reads return the stored
            ' value.
            If mvarDataPoint43Color.IsEmpty Then _
                mvarDataPoint43Color = Color.FromArgb(&HFF6E6E6E)  'MediumDarkGray

            Return mvarDataPoint43Color
        End Get
        Set(ByVal Value As Color)
            ' Assigning Color.Empty here clears the value, and the next read restores the default.
            ' Assigning Color.FromArgb(0) (transparent black) is not empty, so it is kept as it
            ' is.
            mvarDataPoint43Color = Value
        End Set
    End Property

    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property DataPoint44Color() As Color
        Get
            ' Same lazy default as DataPoint43Color. The top byte FF of the literal is the alpha,
            ' so the stored default is fully opaque.
            If mvarDataPoint44Color.IsEmpty Then _
                mvarDataPoint44Color = Color.FromArgb(&HFFADADAD)

            Return mvarDataPoint44Color
        End Get
        Set(ByVal Value As Color)
            mvarDataPoint44Color = Value
        End Set
    End Property

    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property DataPoint45Color() As Color
        Get
            If mvarDataPoint45Color.IsEmpty Then _
                mvarDataPoint45Color = Color.FromArgb(&HFFC1FF84)

            Return mvarDataPoint45Color
        End Get
        Set(ByVal Value As Color)
            mvarDataPoint45Color = Value
        End Set
    End Property


    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property DataPoint46Color() As Color
        Get
            ' The getter stores its default on first read, so a get is also a write to the field.
            ' Concurrent first reads on shared instances both write the same value.
            If mvarDataPoint46Color.IsEmpty Then _
                mvarDataPoint46Color = Color.FromArgb(&HFFFFFF00)

            Return mvarDataPoint46Color
        End Get
        Set(ByVal Value As Color)
            mvarDataPoint46Color = Value
        End Set
    End Property


    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property DataPoint47Color() As Color
        Get
            If mvarDataPoint47Color.IsEmpty Then _
                mvarDataPoint47Color = Color.FromArgb(&HFFB3B300)

            Return mvarDataPoint47Color
        End Get
        Set(ByVal Value As Color)
            mvarDataPoint47Color = Value
        End Set
    End Property


    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property DataPoint48Color() As Color
        Get
            If mvarDataPoint48Color.IsEmpty Then _
                mvarDataPoint48Color = Color.FromArgb(&HFF848400)

            Return mvarDataPoint48Color
        End Get
        Set(ByVal Value As Color)
            mvarDataPoint48Color = Value
        End Set
    End Property


    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property DataPoint49Color() As Color
        Get
            If mvarDataPoint49Color.IsEmpty Then _
                mvarDataPoint49Color = Color.FromArgb(&HFF00CECE)

            Return mvarDataPoint49Color
        End Get
        Set(ByVal Value As Color)
            mvarDataPoint49Color = Value
        End Set
    End Property


    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property DataPoint50Color() As Color
        Get
            ' Points 43 to 50 each have their own field. Changing one default leaves the others
            ' unchanged.
            If mvarDataPoint50Color.IsEmpty Then _
                mvarDataPoint50Color = Color.FromArgb(&HFF5BFFFF)

            Return mvarDataPoint50Color
        End Get
        Set(ByVal Value As Color)
            mvarDataPoint50Color = Value
        End Set
    End Property


    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property ItemName() As String
        Get
            ' Returns the raw field without a fallback, so this may be Nothing or empty until a
            ' value is set or Name has been read.
            Return mvarItemName
        End Get
        Set(ByVal Value As String)
            mvarItemName = Value
        End Set
    End Property

    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property BackgroundColor() As Color
        Get
            ' BackgroundColor and PlotAreaColor default to the same ARGB value, so the two areas
            ' match unless one is set.
            If mvarBackgroundColor.IsEmpty Then _
                mvarBackgroundColor = Color.FromArgb(&HFFFFFFFF)

            Return mvarBackgroundColor
        End Get
        Set(ByVal Value As Color)
            mvarBackgroundColor = Value
        End Set
    End Property

    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property PlotAreaColor() As Color
        Get
            If mvarPlotAreaColor.IsEmpty Then _
                mvarPlotAreaColor = Color.FromArgb(&HFFFFFFFF)

            Return mvarPlotAreaColor
        End Get
        Set(ByVal Value As Color)
            mvarPlotAreaColor = Value
        End Set
    End Property

    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property IsUserDefined() As Boolean
        Get
            ' A plain flag with no side effects. It defaults to False until it is set.
            Return mvarIsUserDefined
        End Get
        Set(ByVal Value As Boolean)
            mvarIsUserDefined = Value
        End Set
    End Property

    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property IsDefault() As Boolean
        Get
            Return mvarIsDefault
        End Get
        Set(ByVal Value As Boolean)
            mvarIsDefault = Value
        End Set
    End Property

    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Property Name() As String
        Get
            ' Reading Name when the shared field is Nothing or "" stores "PowerPanels" in it.
            ' After that read, ItemName also returns "PowerPanels". For example, ItemName = ""
            ' followed by a read of Name makes both properties return "PowerPanels".
            If String.IsNullOrEmpty(mvarItemName) Then _
                mvarItemName = "PowerPanels"

            Return mvarItemName
        End Get
        Set(ByVal Value As String)
            ' Writes the same field as ItemName. Setting Name to "" is undone on the next read of
            ' Name.
            mvarItemName = Value
        End Set
    End Property

End Class

End Namespace
