' Lets the user edit a named set through a ribbon form: it maps keys to the OK, Cancel and Help
' handlers, exposes tooltip settings from a separate tooltip provider, and walks the user through
' picking a named set group and then hierarchies. Group selection reads the form's cube in
' mvarCube and stores the result in mvarNamedSetGroup. Hierarchy selection depends on that field,
' because the hierarchies are drawn from the chosen group's cube. So a group must exist before
' hierarchies can be picked, and the hierarchy handler runs group selection itself when needed.
#Region " Imports "



Imports Microsoft.VisualBasic

Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip


Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.RDBMS

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.C1FlexGrid
Imports Cydalio.Win.Controls.Automation

#End Region

Namespace Win.OLAP.Source


Partial Public Class FormNamedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip

#Region " Event Handlers "

    ''' <summary>
    ''' Enter acts only while ButtonOK is enabled, so the keyboard cannot confirm a state the form
    ''' has disabled. Escape cancels and F1 opens help. The handlers are called directly with a
    ''' Nothing sender and EventArgs.Empty.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim eKey As System.Windows.Forms.Keys
        Dim bEnterKeyPressed As Boolean
        Dim bEscapeKeyPressed As Boolean
        Dim bF1KeyPresed As Boolean
        Dim bOKDisabled As Boolean

        eKey = e.KeyCode

        bEnterKeyPressed = (eKey = Keys.Return)

        If bEnterKeyPressed Then
            bOKDisabled = Not ButtonOK.Enabled
            If Not bOKDisabled Then
                OnButtonOkClick(Nothing, System.EventArgs.Empty)
            End If
            Exit Sub
        End If

        bEscapeKeyPressed = (eKey = Keys.Escape)

        If bEscapeKeyPressed Then
            OnButtonCancelClick(Nothing, System.EventArgs.Empty)
            Exit Sub
        End If

        bF1KeyPresed = (eKey = Keys.F1)

        If bF1KeyPresed Then
            OnButtonHelpClick(Nothing, System.EventArgs.Empty)
        End If


    End Sub

#End Region

#Region " Super Tooltip "

    ''' <summary>
    ''' The getter forwards to the ISuperToolTip provider and reports False when no provider is set.
    ''' </summary>
    Public Overridable Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            Dim bShowToolTips As Boolean
            Dim bHasToolTipProvider As Boolean

            bHasToolTipProvider = Not (ISuperToolTip Is Nothing)

            If bHasToolTipProvider Then
                bShowToolTips = ISuperToolTip.ShowToolTips
            Else
                bShowToolTips = False
            End If

            Return bShowToolTips
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Forwards to the ISuperToolTip provider in the same way, returning Nothing when no provider
    ''' is set.
    ''' </summary>
    Public Overridable ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            Dim oSuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip
            Dim bHasToolTipProvider As Boolean

            bHasToolTipProvider = Not (ISuperToolTip Is Nothing)

            If bHasToolTipProvider Then
                oSuperTooltip = ISuperToolTip.C1SuperTooltip
            Else
                oSuperTooltip = Nothing
            End If

            Return oSuperTooltip
        End Get
    End Property

#End Region

#Region " Select Hierarchies "

    ' ----------------------------------------------------------------------------------------------------------------------------
    Private Sub ButtonHierarchies_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonHierarchies.Click
        ' ----------------------------------------------------------------------------------------------------------------------------

        Dim oHierarchies As Cydalio.Connectors.Olap.Hierarchies
        Dim SelectHierarchyDialog As DialogSelectHierarchy
        Dim oCube As Cydalio.Connectors.Olap.Cube
        Dim bSelected As Boolean

        oHierarchies = Nothing
        ' Hierarchies are offered from the cube of the currently chosen group, so a group is
        ' asked for first when none is set.
        If mvarNamedSetGroup Is Nothing Then ButtonSelectGroup_Click(Nothing, System.EventArgs.Empty)
        ' Group selection may be cancelled or may find no cube, which leaves the field Nothing, so
        ' there is no cube to offer hierarchies from.
        If mvarNamedSetGroup Is Nothing Then Exit Sub
        oCube = mvarNamedSetGroup.Cube

        SelectHierarchyDialog = New DialogSelectHierarchy(oCube, Me.ColorSchema, True)

        With SelectHierarchyDialog
            Try
                .ImageList16 = ImageList16
                ' The dialog is shown modally; its Hierarchies are read only when DialogOk reports
                ' confirmation.
                .InitialiseControlState(Nothing)
                .ShowDialog(Me)
                bSelected = .DialogOk
                If bSelected Then
                    oHierarchies = .Hierarchies
                End If
            Finally
                ' Disposing in Finally releases the dialog even if showing it or reading its
                ' result throws.
                If SelectHierarchyDialog IsNot Nothing Then .Dispose()
            End Try
        End With

        ' bSelected is reused here with the opposite meaning: it is True when nothing came back.
        ' The current Hierarchies are then left unchanged.
        bSelected = (oHierarchies Is Nothing)

        If bSelected Then Exit Sub

        Hierarchies = oHierarchies


    End Sub

#End Region

#Region " Select Group "

    ' ----------------------------------------------------------------------------------------------------------------------------
    Private Sub ButtonSelectGroup_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectGroup.Click
        ' ----------------------------------------------------------------------------------------------------------------------------

        Dim bCanceled As Boolean
        Dim oNamedSetGroup As Cydalio.Connectors.Olap.NamedSetGroup
        Dim SelectNamedSetGroupDialog As DialogSelectNamedSetGroups

        ' Without a cube there are no groups to list, so the handler returns quietly. A caller
        ' such as the hierarchy button then still finds mvarNamedSetGroup empty.
        bCanceled = (mvarCube Is Nothing)

        If bCanceled Then Exit Sub

        oNamedSetGroup = Nothing

        SelectNamedSetGroupDialog = New DialogSelectNamedSetGroups(mvarCube, ImageList16, Me.ColorSchema)

        With SelectNamedSetGroupDialog
            Try
                .ShowDialog(Me)
                bCanceled = Not .DialogOk
                If Not bCanceled Then
                    oNamedSetGroup = .NamedSetGroup
                End If
            Finally
                ' Checking IsDisposed avoids a second Dispose if the dialog already disposed
                ' itself while closing.
                If Not .IsDisposed Then .Dispose()
            End Try
        End With

        ' A cancel, or an OK without a chosen group, keeps the previously selected group.
        bCanceled = (oNamedSetGroup Is Nothing)

        If bCanceled Then Exit Sub

        ' The group is kept in the field that hierarchy selection reads, attached to
        ' TextGroup.Tag, and its name is shown in the text box.
        mvarNamedSetGroup = oNamedSetGroup
        TextGroup.Tag = oNamedSetGroup
        TextGroup.Text = oNamedSetGroup.Name


    End Sub

#End Region

End Class

End Namespace
