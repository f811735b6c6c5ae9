' Declares ribbon controls for axis settings as fields of PowerWindow, each held WithEvents so
' that methods of this class with Handles clauses can respond to their events.
Imports System.Data.SqlClient
Imports Cydalio.Common
Imports System.Drawing
Imports System.Windows.Forms
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls
Imports System.Security.Principal
Imports Microsoft
Imports Cydalio.BIAnalysis
Imports System.Windows.Forms.Control

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Events"

#Region "RibbonTab 3D"

#Region "Axis"


    ''' <summary>
    ''' These fields start as Nothing, and no code here assigns them. Assigning a WithEvents field
    ''' detaches Handles-based handlers from the old object and attaches them to the new one.
    ''' </summary>
    Private WithEvents RTBAxisTitleXNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleXBelowAxis As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleXMore As C1.Win.C1Ribbon.RibbonButton

    Private WithEvents RTBAxisTitleYNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYRotated As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYVertical As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYHorizontal As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYMore As C1.Win.C1Ribbon.RibbonButton

    Private WithEvents RMAxisX As C1.Win.C1Ribbon.RibbonMenu

    ''' <summary>
    ''' A RibbonToggleGroup keeps at most one of its toggle buttons pressed at a time.
    ''' </summary>
    Private WithEvents RTGAxisX As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBAxisXNone As C1.Win.C1Ribbon.RibbonToggleButton

#End Region


#End Region

#End Region


End Class
