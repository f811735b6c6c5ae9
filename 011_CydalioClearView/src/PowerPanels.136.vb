' Ribbon handlers for copying and pasting panels between the form's open document tabs, plus a
' cube connection handler. A PPCopyPanel descriptor kept in the Tag of the RBCopyPanel or
' RBCopyPanelMembers button links copy and paste. The two checks report whether that descriptor
' still names a panel found in some tab and is not the current panel's own Tag. The paste handler
' finds the same panel by ID and passes it to the current report sheet.
Imports System.IO
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.OlapParser
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
#Region "Handlers - Ribbon"

#Region "Copy Panel - Ribbon"
    ''' <summary>
    ''' Reads the descriptor from RBCopyPanelMembers. Unlike IsCopyPanelPresent, it also needs the
    ''' descriptor's own Tag to be a ParserBuilder.
    ''' </summary>
    Friend Function IsCopyPanelMembersPresent() As Boolean Implements IPowerPanel.IsCopyPanelMembersPresent
        Dim p As SmartPanel
        Dim objCopyPanelData As PPCopyPanel
        Dim objActiveTab As C1DockingTabPage
        Dim objType As Type
        Dim Oldpage As IBaseDocument

        If Me.RBCopyPanelMembers.Tag Is Nothing Then
            Return False
        End If
        ' GetType is compared exactly, so a Tag holding a subclass of PPCopyPanel is rejected
        ' here.
        If Me.RBCopyPanelMembers.Tag.GetType() IsNot GetType(PPCopyPanel) Then
            Return False
        End If

        objCopyPanelData = Nothing
        objCopyPanelData = CType(Me.RBCopyPanelMembers.Tag, PPCopyPanel)
        If objCopyPanelData Is Nothing Then
            Return False
        End If
        If String.IsNullOrEmpty(objCopyPanelData.PanelID) Then
            Return False
        End If

        If objCopyPanelData.Tag Is Nothing Then Return False
        ' Also an exact type match, so a subclass of ParserBuilder fails this check.
        If objCopyPanelData.Tag.GetType() IsNot GetType(ParserBuilder) Then Return False

        p = Me.CurrentPanel
        If p Is Nothing Then
            Return False
        End If

        ' When the current panel's Tag equals the stored descriptor, the copy came from the panel
        ' being shown, and the check reports False.
        If Object.Equals(p.Tag, objCopyPanelData) Then
            Return False
        End If

        If Me.DockingTabFill.TabPages.Count > 0 Then
            For Each objActiveTab In Me.DockingTabFill.TabPages
                ' Tabs that do not implement IBaseDocument give Nothing here and are skipped, so
                ' the CType below only runs on document tabs.
                objType = objActiveTab.GetType().GetInterface(GetType(IBaseDocument).FullName)
                If objType IsNot Nothing AndAlso objType.IsInterface Then
                    Oldpage = CType(objActiveTab, IBaseDocument)
                    ' True as soon as any document tab holds a panel with the copied ID. Tabs
                    ' after it are not searched.
                    If Oldpage.IsPanelPresent(objCopyPanelData.PanelID) Then
                        Return True
                    End If
                End If
            Next
        End If

        Return False

    End Function

    ''' <summary>
    ''' Same rules as IsCopyPanelMembersPresent, but reads RBCopyPanel and does not look at the
    ''' descriptor's own Tag.
    ''' </summary>
    Friend Function IsCopyPanelPresent() As Boolean Implements IPowerPanel.IsCopyPanelPresent
        Dim p As SmartPanel
        Dim objCopyPanelData As PPCopyPanel
        Dim objActiveTab As C1DockingTabPage
        Dim objType As Type
        Dim Oldpage As IBaseDocument

        If Me.RBCopyPanel.Tag Is Nothing Then
            Return False
        End If
        If Me.RBCopyPanel.Tag.GetType() IsNot GetType(PPCopyPanel) Then
            Return False
        End If

        objCopyPanelData = Nothing
        objCopyPanelData = CType(Me.RBCopyPanel.Tag, PPCopyPanel)
        If objCopyPanelData Is Nothing Then
            Return False
        End If
        If String.IsNullOrEmpty(objCopyPanelData.PanelID) Then
            Return False
        End If

        p = Me.CurrentPanel
        If p Is Nothing Then
            Return False
        End If

        If Object.Equals(p.Tag, objCopyPanelData) Then
            Return False
        End If

        If Me.DockingTabFill.TabPages.Count > 0 Then
            For Each objActiveTab In Me.DockingTabFill.TabPages
                objType = objActiveTab.GetType().GetInterface(GetType(IBaseDocument).FullName)
                If objType IsNot Nothing AndAlso objType.IsInterface Then
                    Oldpage = CType(objActiveTab, IBaseDocument)
                    If Oldpage.IsPanelPresent(objCopyPanelData.PanelID) Then
                        Return True
                    End If
                End If
            Next
        End If

        Return False

    End Function


    ''' <summary>
    ''' Serves both the ribbon button and the menu item. It uses only RBCopyPanel's descriptor and,
    ''' unlike the checks, does not compare it with the current panel.
    ''' </summary>
    Friend Sub OnRBPastePanel(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RBPastePanel.Click, MenuPastePanel.Click
        Dim p As SmartPanel
        Dim objCopyPanelData As PPCopyPanel
        Dim objReportSheet As CVReportSheet
        Dim objActiveTab As C1DockingTabPage
        Dim objType As Type
        Dim Oldpage As IBaseDocument

        If Me.RBCopyPanel.Tag Is Nothing Then Return
        If Me.RBCopyPanel.Tag.GetType() IsNot GetType(PPCopyPanel) Then Return

        objCopyPanelData = Nothing
        objCopyPanelData = CType(Me.RBCopyPanel.Tag, PPCopyPanel)
        If objCopyPanelData Is Nothing Then Return
        If String.IsNullOrEmpty(objCopyPanelData.PanelID) Then Return

        p = Nothing
        If Me.DockingTabFill.TabPages.Count > 0 Then
            For Each objActiveTab In Me.DockingTabFill.TabPages
                objType = objActiveTab.GetType().GetInterface(GetType(IBaseDocument).FullName)
                If objType IsNot Nothing AndAlso objType.IsInterface Then
                    Oldpage = CType(objActiveTab, IBaseDocument)
                    If Oldpage.IsPanelPresent(objCopyPanelData.PanelID) Then
                        ' If GetPanelByID yields Nothing, the loop goes on to later tabs. The
                        ' first tab that returns a panel wins.
                        p = CType(Oldpage.GetPanelByID(objCopyPanelData.PanelID), SmartPanel)
                        If p IsNot Nothing Then Exit For
                    End If
                End If
            Next
        End If

        If p Is Nothing Then Return
        ' A source panel with no child controls is not pasted.
        If p.Controls.Count <= 0 Then Return

        objReportSheet = Me.CurrentSheet
        If objReportSheet Is Nothing Then Return

        objReportSheet.Paste(p)

    End Sub

#End Region

#Region "Edit Ribbon"
    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached to an event. Reconnect happens
    ''' first, and only when drilling is enabled, before the ConnectToCube operation is sent with no
    ''' argument.
    ''' </summary>
    Private Sub OnRSBConnectToCube(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim objPivot As PivotTable = Me.PivotTable
        If objPivot Is Nothing Then Return

        If objPivot.IsDrillEnabled Then
            objPivot.Reconnect()
        End If
        objPivot.DoThisOperation(PivotTableOperations.ConnectToCube, Nothing)

    End Sub

#End Region

#End Region


End Class
