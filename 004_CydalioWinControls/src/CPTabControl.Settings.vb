' Adds appearance settings that designers write to the tab control. All but one are
' auto-implemented properties: each keeps whatever is assigned, and nothing shown here lays out or
' paints from them. ShowTabs stores nothing itself and reads and writes the inverse of HideTabs.
' Several pairs look alike but are separate values, so setting one never changes the other.
Imports Cydalio.Common.Constants

''' <summary>
''' Appearance settings that the dialogs' designers set on the tab control (006's
''' DialogPivotCalculatedMember, FormNamedSet, FormCalculatedSet, DialogDesignHierarchy; 011 DistributionExplorer). ShowTabs shows or hides the tab strip (HideTabs); the
''' control keeps the others as stored values, its painting using its own colours and look (TabLook,
''' SuperHeaderType, CPColorSchema).
''' </summary>
Partial Public Class CPTabControl

    ''' <summary>
    ''' Auto-implemented: each holds its default (False, 0, Color.Empty or the first enum value)
    ''' until a designer assigns it.
    ''' </summary>
    Public Property DragFromControl As Boolean
    Public Property FlatBorderColor As Color
    Public Property FlatTabs As Boolean
    Public Property HeaderBackColor As Color
    Public Property HotTextColor As Color
    Public Property HoverSelect As Boolean
    Public Property EnableDisabledHover As Boolean
    Public Property FadeColor As Color
    Public Property FadeEnabled As Boolean
    Public Property HighlightBorderColor As Color
    Public Property HighlightTextColor As Color
    Public Property OverlapTabs As Boolean
    Public Property ShowArrows As Boolean
    Public Property TextShadowColor As Color
    Public Property MenuColorSchema As ColorSchemaEnum
    Public Property RoundedTabs As Boolean
    Public Property TabBackColor As Color
    Public Property TabBorderColor As Color
    Public Property BorderVisible As Boolean
    Public Property ContentPaddingBottom As Integer
    Public Property ContentPaddingLeft As Integer
    Public Property ContentPaddingRight As Integer
    Public Property ContentPaddingTop As Integer
    Public Property DrawFocus As Boolean
    Public Property FlatBorders As Boolean
    Public Property HeaderBorderColor As Color
    Public Property HotTrackColor As Color
    Public Property HotTracking As Boolean
    Public Property OwnerDraw As Boolean
    ''' <summary>
    ''' TextSelectedColor and TextColorSelected are two separate stores, and the same holds for
    ''' HotTrack and HotTracking and for Flat, FlatLook and FlatTabs.
    ''' </summary>
    Public Property TextSelectedColor As Color
    Public Property TextColorSelected As Color
    Public Property DrawShadow As Boolean
    Public Property EdgeColor As Color
    Public Property Flat As Boolean
    Public Property GradientColor As Color
    Public Property HighlightColor As Color
    Public Property HotTrack As Boolean
    Public Property LookSchema As ColorSchemaEnum
    Public Property RoundedCorners As Boolean
    Public Property ScrollButtons As Boolean
    Public Property ShowHeader As Boolean
    Public Property DrawGradient As Boolean
    Public Property FlatLook As Boolean
    Public Property TabForeColor As Color

    Public Property ShowTabs As Boolean
        Get
            ' Has no field of its own, so it always agrees with HideTabs: True here means HideTabs
            ' is False.
            Return Not HideTabs
        End Get
        Set(ByVal Value As Boolean)
            ' Writing True clears HideTabs and writing False sets it; the change goes through
            ' HideTabs alone.
            HideTabs = Not Value
        End Set
    End Property

End Class
