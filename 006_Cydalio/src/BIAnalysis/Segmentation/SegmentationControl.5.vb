' Supplies the segmentation control's default report layout, its collection of segmentation
' levels, and values derived from a hosting SmartPanel. The level collection is created on first
' read of SegmentationLevels, and its clearing, inserting and removing events are then routed to
' the control's handlers. When appearance settings change or levels are cleared or inserted, the
' control repaints and then sets IsDirty. Panel identity and caption come from the parent only
' when that parent's type is exactly SmartPanel; otherwise the control's own name or the text
' "PowerPanels" is used.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Docking
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Command
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Common.Configuration
Imports System.ComponentModel
Imports Cydalio.Win.OLAP

Namespace BIAnalysis.Segmentation

    Partial Public MustInherit Class SegmentationControl
        Inherits SAScrollableControl
        Implements Common.ILocalization, IOlapInfo, IQuery, IColorSchema, ISuperToolTip, INewWindow, ILicense, IQueryHistory, IImageList
#Region " Fields "
#End Region

#Region " PowerPanel Methods "

        ''' <summary>
        ''' Builds a fixed three-level layout: one sheet named "Sheet 1" holding one group named
        ''' "Group 1" holding one panel type named "PowerPanel 1". The panel type is bound to this
        ''' control and its QueryType in Segmentation usage mode.
        ''' </summary>
        Public Overridable Function GetReportSheetTypes(ByVal MySolution As Cydalio.Solutions.Solution, Optional ByVal myDirection As PanelDirection = 1) As Cydalio.Solutions.ReportSheetTypes Implements INewWindow.GetReportSheetTypes
            Dim myPanelType As Cydalio.Solutions.ReportPanelType
            Dim myGroup As Cydalio.Solutions.ReportGroupType
            Dim mySheetType As Cydalio.Solutions.ReportSheetType
            Dim myResult As New Cydalio.Solutions.ReportSheetTypes

            mySheetType = New Cydalio.Solutions.ReportSheetType("Sheet 1", MySolution)

            myGroup = New Cydalio.Solutions.ReportGroupType("Group 1")

            myPanelType = New Cydalio.Solutions.ReportPanelType(Me.QueryType, Me, "PowerPanel 1", Cydalio.Solutions.QueryUsageMode.Segmentation)
            myGroup.ReportPanelTypes.Add(myPanelType)

            mySheetType.ReportGroupTypes.Add(myGroup)

            myResult.Add(mySheetType)

            Return myResult
        End Function

#End Region

#Region " Properties "

        ''' <summary>
        ''' Content visibility makes the designer serialize the items inside the collection rather
        ''' than assigning the property, which fits a read-only property.
        ''' </summary>
        <Category("SegmentationControl"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public ReadOnly Property SegmentationLevels() As SegmentationLevels
            Get
                ' Creating the collection and attaching handlers happen together, once, so later
                ' reads return the same instance without subscribing the handlers a second time.
                If mvarSegmentationLevels Is Nothing Then
                    mvarSegmentationLevels = New SegmentationLevels(Me)
                    AddHandler mvarSegmentationLevels.Clearing, New SALevelCollectionClear(AddressOf OnClearingLevels)
                    AddHandler mvarSegmentationLevels.Cleared, New SALevelCollectionClear(AddressOf OnClearedLevels)
                    AddHandler mvarSegmentationLevels.Inserting, New SALevelCollectionChange(AddressOf OnInsertingLevel)
                    AddHandler mvarSegmentationLevels.Inserted, New SALevelCollectionChange(AddressOf OnInsertedLevel)
                    AddHandler mvarSegmentationLevels.Removing, New SALevelCollectionChange(AddressOf OnRemovingLevel)
                    AddHandler mvarSegmentationLevels.Removed, New SALevelCollectionChange(AddressOf OnRemovedLevel)
                End If

                Return mvarSegmentationLevels
            End Get
        End Property

        Public Property SANodeSize() As SANodeSizeEnum
            Get
                Return mvarSANodeSize
            End Get
            Set(ByVal Value As SANodeSizeEnum)
                ' An assignment equal to the current value is ignored, so it neither repaints nor
                ' marks the control dirty.
                If mvarSANodeSize <> Value Then
                    mvarSANodeSize = Value
                    Me.Refresh()
                    Me.IsDirty = True
                End If
            End Set
        End Property

        <Browsable(False)> _
        Public ReadOnly Property SAContainer() As SAContainer
            Get
                ' The type test uses exact equality, so a parent derived from SmartPanel also
                ' yields Nothing here.
                If Me.Parent Is Nothing OrElse Not Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    Return Nothing
                Else
                    ' The container is taken to be the first child control of the hosting
                    ' SmartPanel.
                    Return CType(CType(Me.Parent, SmartPanel).Controls(0), SAContainer)
                End If
            End Get
        End Property

        Public Property GradientMode() As Win.Controls.LinearGradientMode
            Get
                Return mvarGradientMode
            End Get
            Set(ByVal Value As Win.Controls.LinearGradientMode)
                If mvarGradientMode <> Value Then
                    mvarGradientMode = Value
                    Me.Refresh()
                    Me.IsDirty = True
                End If
            End Set
        End Property

        Public ReadOnly Property PanelID() As String
            Get
                ' Falls back to this control's own name when not hosted in a SmartPanel.
                If Not Me.Parent Is Nothing AndAlso Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    Return CType(Me.Parent, SmartPanel).PanelID
                Else
                    Return Me.Name
                End If
            End Get
        End Property

        ''' <summary>
        ''' With no SmartPanel parent, the fixed text "PowerPanels" is used, which is also
        ''' PanelCaption's fallback.
        ''' </summary>
        Public ReadOnly Property PanelName() As String
            Get
                If Not Me.Parent Is Nothing AndAlso Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    Return CType(Me.Parent, SmartPanel).Text
                Else
                    Return "PowerPanels"
                End If

            End Get
        End Property

        Public ReadOnly Property PanelCaption() As String
            Get
                Dim myPanel As SmartPanel
                Dim bolHasSeries As Boolean
                Dim bolHasCaption As Boolean


                ' Both flags start False, so any parent other than a SmartPanel falls through to
                ' the fallback caption.
                If Not Me.Parent Is Nothing AndAlso Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    myPanel = CType(Me.Parent, SmartPanel)
                    bolHasSeries = myPanel.CPHeaders.Count > 0
                    ' Only a Nothing text counts as missing; an empty string is still returned as
                    ' the caption.
                    If bolHasSeries Then bolHasCaption = Not myPanel.CPHeaders.Item(0).Text Is Nothing
                End If

                If bolHasSeries AndAlso bolHasCaption Then
                    ' Assigning to the property name sets the getter's return value. For example,
                    ' a SmartPanel whose first header text is "Sales" yields "Sales", while one
                    ' with no headers yields "PowerPanels".
                    PanelCaption = myPanel.CPHeaders.Item(0).Text
                Else
                    Return "PowerPanels"
                End If

            End Get
        End Property

        Protected Overridable Sub OnClearingLevels()
            Dim MyLevel As SegmentationLevel

            ' Runs before the collection empties, while every level can still be handed to
            ' RemoveSuperLevel.
            If mvarSegmentationLevels.Count > 0 Then
                For Each MyLevel In mvarSegmentationLevels
                    RemoveSuperLevel(MyLevel)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Handles the collection's Cleared event, after every level has been removed.
        ''' </summary>
        Protected Overridable Sub OnClearedLevels()
            Me.Refresh()
            Me.IsDirty = True
        End Sub

        Protected Overridable Sub OnInsertingLevel(ByVal MyIndex As Integer, ByVal MyLevel As SegmentationLevel)
            If MyLevel Is Nothing Then
                Exit Sub
            End If
        End Sub

        Protected Overridable Sub OnInsertedLevel(ByVal MyIndex As Integer, ByVal MyLevel As SegmentationLevel)
            ' A Nothing level is ignored entirely: no handler is attached, no SA level is added
            ' and the control is not marked dirty.
            If MyLevel Is Nothing Then
                Exit Sub
            End If
            ' Subscribing here means later edits to the level's properties reach
            ' OnLevelPropertyChanged without the collection raising any event.
            AddHandler MyLevel.PropertyChanged, New SegmentationLevel.PropChangeHandler(AddressOf OnLevelPropertyChanged)

            ' The level is registered through AddSALevel before the repaint, so the refresh
            ' already includes it.
            AddSALevel(MyLevel)
            Me.Refresh()
            Me.IsDirty = True
        End Sub


#End Region

    End Class

End Namespace
