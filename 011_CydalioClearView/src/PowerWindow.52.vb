' Supports copying a panel, or a panel together with its pivot table's ParserBuilder, and later
' pasting it into another panel. The copy handlers store a PPCopyPanel in the Tag of the matching
' ribbon button; that Tag is the only state linking copy to paste. The two presence checks read
' the Tag back and allow a paste only when the stored panel ID differs from the current panel and
' some docked tab page still reports that panel. After each copy, the handlers recompute the
' enabled state of both paste buttons and the paste split button.
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.OlapServer
Imports Cydalio.OlapParser
Imports Cydalio.Solutions.SCM.Analytics
Imports Cydalio.Solutions
Imports Cydalio.Regression

Partial Public Class PowerWindow
    Inherits C1RibbonForm

    Implements ISmartPanel

#Region "Impl. ISmartPanel"
    ''' <summary>
    ''' Returns True only when the members Tag holds a PPCopyPanel with a non-empty PanelID and a
    ''' ParserBuilder Tag. The copied panel must also not be the current panel and must be found in
    ''' at least one IBaseDocument tab page.
    ''' </summary>
    Friend Function IsCopyPanelMembersPresent() As Boolean Implements ISmartPanel.IsCopyPanelMembersPresent
        Dim res As Boolean = False

        If Me.rbCopyPanelMembers.Tag Is Nothing Then
            Return res
        End If

        ' Compares exact runtime types, so a subclass of PPCopyPanel fails this check.
        If Not Me.rbCopyPanelMembers.Tag.GetType Is GetType(PPCopyPanel) Then
            Return res
        End If

        Dim ppcp As PPCopyPanel = Nothing
        ppcp = CType(Me.rbCopyPanelMembers.Tag, PPCopyPanel)

        If ppcp Is Nothing Then
            Return res
        End If

        If String.IsNullOrEmpty(ppcp.PanelID) Then
            Return res
        End If

        If ppcp.Tag Is Nothing Then
            Return res
        End If

        ' A copy made without a parser, as the plain copy handler creates, fails here.
        If Not ppcp.Tag.GetType Is GetType(ParserBuilder) Then
            Return res
        End If

        Dim par As SmartPanel = Me.CurrentPanel

        If par Is Nothing Then
            Return res
        End If

        ' Pasting a panel onto itself is refused: when the source ID equals the current panel's ID
        ' the result is False.
        If par.PanelID = ppcp.PanelID Then
            Return res
        End If

        If Me.DockingTabFill.TabPages.Count <= 0 Then
            Return res
        End If

        For Each elem As C1DockingTabPage In Me.DockingTabFill.TabPages
            ' GetInterface is looked up by the interface's full name; pages that do not implement
            ' IBaseDocument are skipped instead of causing a cast error.
            Dim ty1 As Type = elem.GetType.GetInterface(GetType(IBaseDocument).ToString)
            If Not ty1 Is Nothing AndAlso ty1.IsInterface Then
                Dim par1 As IBaseDocument = elem
                If par1.IsPanelPresent(ppcp.PanelID) Then
                    res = True
                    Return res
                End If
            End If
        Next

        Return res

    End Function

    ''' <summary>
    ''' Same checks as the members variant, except the stored PPCopyPanel needs no ParserBuilder.
    ''' </summary>
    Friend Function IsCopyPanelPresent() As Boolean Implements ISmartPanel.IsCopyPanelPresent
        Dim res As Boolean = False

        If Me.rbCopyPanel.Tag Is Nothing Then
            Return False
        End If

        If Not Me.rbCopyPanel.Tag.GetType Is GetType(PPCopyPanel) Then
            Return False
        End If

        Dim ppcp As PPCopyPanel = Nothing
        ppcp = CType(Me.rbCopyPanel.Tag, PPCopyPanel)

        If ppcp Is Nothing Then
            Return False
        End If

        If String.IsNullOrEmpty(ppcp.PanelID) Then
            Return False
        End If

        Dim par As SmartPanel = Me.CurrentPanel

        If par Is Nothing Then
            Return False
        End If

        If par.PanelID = ppcp.PanelID Then
            Return False
        End If

        If Me.DockingTabFill.TabPages.Count <= 0 Then
            Return False
        End If

        For Each elem As C1DockingTabPage In Me.DockingTabFill.TabPages
            Dim ty1 As Type = elem.GetType.GetInterface(GetType(IBaseDocument).ToString)
            If Not ty1 Is Nothing AndAlso ty1.IsInterface Then
                Dim par1 As IBaseDocument = elem
                If par1.IsPanelPresent(ppcp.PanelID) Then
                    res = True
                    Return res
                End If
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Scans tab pages in order and returns the first non-Nothing panel; returns Nothing when there
    ''' are no pages or no match.
    ''' </summary>
    Friend Function GetPanelByID(ByVal MyId As String) As SmartPanel Implements ISmartPanel.GetPanelByID

        Dim res As SmartPanel = Nothing

        If Me.DockingTabFill.TabPages.Count > 0 Then

            For Each elem As C1DockingTabPage In Me.DockingTabFill.TabPages
                Dim ty1 As Type = elem.GetType.GetInterface(GetType(IBaseDocument).ToString)
                If Not ty1 Is Nothing AndAlso ty1.IsInterface Then
                    Dim par As IBaseDocument = elem
                    If par.IsPanelPresent(MyId) Then
                        res = par.GetPanelByID(MyId)
                        ' If a page claims the ID but yields Nothing, the scan continues with
                        ' later pages.
                        If res Is Nothing = False Then
                            Return res
                        End If
                    End If
                End If
            Next

        End If

        Return res

    End Function

#End Region

#Region "Copy Panel support"

    Friend Sub OnRBCopyPanel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim par As SmartPanel = Me.CurrentPanel

        If par Is Nothing Then
            Exit Sub
        End If

        ' Stores only the ID and no parser. Because the copied panel is still current,
        ' IsCopyPanelPresent returns False on the next line, so paste stays disabled at this
        ' point.
        Me.rbCopyPanel.Tag = New PPCopyPanel(par.PanelID, Nothing)

        rbPastePanel.Enabled = (Not Me.rbCopyPanel.Tag Is Nothing) AndAlso IsCopyPanelPresent()
        RBPastePanelMembers.Enabled = (Not Me.rbCopyPanelMembers.Tag Is Nothing) AndAlso IsCopyPanelMembersPresent()
        RSBPaste.Enabled = rbPastePanel.Enabled OrElse RBPastePanelMembers.Enabled
    End Sub

    Friend Sub OnRBCopyPanelMembers(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim par As SmartPanel = Me.CurrentPanel

        If par Is Nothing Then
            Exit Sub
        End If

        Dim obj As PivotTable = Me.PivotTable

        If obj Is Nothing Then
            Exit Sub
        End If

        ' Only a reference to the live ParserBuilder is kept, not a separate snapshot of it.
        Dim parser As ParserBuilder = obj.ParserBuilder

        If parser Is Nothing Then
            Exit Sub
        End If

        Me.rbCopyPanelMembers.Tag = New PPCopyPanel(par.PanelID, parser)

        Me.rbPastePanel.Enabled = (Not Me.rbCopyPanel.Tag Is Nothing) AndAlso IsCopyPanelPresent()
        Me.RBPastePanelMembers.Enabled = (Not Me.rbCopyPanelMembers.Tag Is Nothing) AndAlso IsCopyPanelMembersPresent()
        ' The paste split button is enabled when either kind of paste is available.
        Me.RSBPaste.Enabled = Me.rbPastePanel.Enabled OrElse Me.RBPastePanelMembers.Enabled

    End Sub

#End Region


End Class
