' Declares the shared types used across the control library: a gradient direction choice, a list
' of header styles, and three delegate signatures for header collection changes and scroll
' position notices. The enums hold values only, and the delegates define call shapes with no
' behaviour of their own.
#Region " Imports "

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common

#End Region

#Region " Enums "

''' <summary>
''' The first four members take 0 to 3 in the same order as
''' System.Drawing.Drawing2D.LinearGradientMode, so a direct cast lines them up; None, at 4, has no
''' counterpart there.
''' </summary>
Public Enum SuperLinearGradientMode
    Horizontal
    Vertical
    ForwardDiagonal
    BackwardDiagonal
    None
End Enum
#End Region

#Region " Nested classes "

Public Delegate Sub SuperHeaderCollectionClear()
Public Delegate Sub ScrollPositionChangedEventHandler(ByVal sender As Object, ByVal e As ScrollPositionChangedEventArgs)
''' <summary>
''' MyIndex gives the position in the header collection and MyValue the CPHeader involved in the
''' change.
''' </summary>
Public Delegate Sub SuperHeaderCollectionChange(ByVal MyIndex As Integer, ByVal MyValue As CPHeader)

#End Region



#Region " Others "

#Region " Enums "

Public Enum SuperHeaderTypeEnum
    SHT_None
    SHT_Dynamicdocument
    SHT_Designer
    SHT_Dashboard
    SHT_StaticReport
    SHT_MdxEditor
    SHT_Subtotals
    SHT_Dynamicdocument_Active
    SHT_Designer_Active
    SHT_Dashboard_Active
    SHT_StaticReport_Active
    SHT_SteelBlue
    SHT_Layout
    SHT_Layout_Active
    SHT_Blue_Active
    SHT_Blue_Inactive
    SHT_Silver_Active
    SHT_Silver_Inactive
    SHT_Black_Active
    SHT_Black_Inactive
    SHT_Blue
    SHT_Blue2
    SHT_Blue3
    SHT_Silver
    SHT_Gold
    SHT_Red
    SHT_Yellow
    SHT_KHAKI
    SHT_Gray
    SHT_Olive
    SHT_OfficeXP
    SHT_Office2
    ' The header types 011's designers (and 006's DialogIsolateMembersMore) name; they draw as the plain header (back colour, border, image and text).
    [Default]
    ''' <summary>
    ''' These continue the numbering after [Default], which is 32, so Gradient is 33 and so on.
    ''' </summary>
    Gradient
    Office2007
    Outlook
    RoundYellow
    ClearViewStyle
    TranslucentVertical
    ButtonCaption
    Tabs
    Caption
    ThickSuperHeader
    Office2010
    PanelHeader
    TabControl
    SmartPanel
    Report
    ''' <summary>
    ''' Both aliases reuse existing values, so they compare equal to their targets, and
    ''' Enum.ToString may return either name.
    ''' </summary>
    None = SHT_None
    XP = SHT_OfficeXP
End Enum

#End Region

#Region " Classes "
#End Region

#End Region
