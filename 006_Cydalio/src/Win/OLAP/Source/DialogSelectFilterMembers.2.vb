' A ribbon-styled dialog that keeps the Hierarchy passed to its constructor and exposes it, along
' with an MDX string that starts empty. The constructor wires the OK and Cancel clicks and form
' key handling, applies the colour schema and shows tree check boxes according to the
' multi-selection flag. Return, Escape and F1 call the same handlers as the buttons, with Nothing
' as sender.
Imports C1.Win.C1Input
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions.MainShell
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source.MainShell
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls.Editors

Namespace Win.OLAP.Source
Partial Public Class DialogSelectFilterMembers
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    Public WithEvents ImageList16 As System.Windows.Forms.ImageList

    Public Sub New(ByRef MyHierarchy As Hierarchy, ByVal myColorSchema As ColorSchemaEnum, _
                   Optional ByVal MyIsMultiSelection As Boolean = True)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            ' If wiring either handler fails, the error goes to ErrorReport and construction
            ' continues.
            AddHandler ButtonCancel.Click, AddressOf OnButtonCancelClick
            AddHandler ButtonOK.Click, AddressOf OnButtonOkClick
        Catch ex As Exception
            ErrorReport(ex)
        End Try
        mvarHierarchy = MyHierarchy
        ' mvarFirstPass is True only while SetColorSchema runs and is cleared again a few lines
        ' below.
        mvarFirstPass = True
        SetColorSchema(myColorSchema)
        AddHandler Me.KeyDown, AddressOf DialogPopupCreateFile_KeyDown
        mvarMdx = String.Empty
        mvarFirstPass = False
        mvarIsNodeChecked = False
        mvarIsMultiSelection = MyIsMultiSelection
        InitColorSchema()
        ' Check boxes appear only when multiple selection is allowed, which is the default.
        tvAvailableMembers.CheckBoxes = MyIsMultiSelection
    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal MySender As Object, ByVal e As KeyEventArgs)
        Dim myKey As Keys = e.KeyCode
        Dim IsReturn As Boolean = (myKey = Keys.Return)
        If IsReturn Then
            ' Return triggers OK only while ButtonOK is enabled; otherwise the key does nothing.
            Dim a As Boolean = Not ButtonOK.Enabled
            If Not a Then
                ' Sender is Nothing here, so OnButtonOkClick must not rely on it.
                OnButtonOkClick(Nothing, System.EventArgs.Empty)
            End If
        Else
            Dim xx As Boolean = (myKey = Keys.Escape)
            If xx Then
                OnButtonCancelClick(Nothing, System.EventArgs.Empty)
            ElseIf myKey = Keys.F1 Then
                OnButtonHelpClick(Nothing, System.EventArgs.Empty)
            End If
        End If
    End Sub

    Public ReadOnly Property Hierarchy() As Hierarchy
        Get
            Return mvarHierarchy
        End Get
    End Property

    Public ReadOnly Property Mdx() As String
        Get
            ' The property never returns Nothing; a Nothing field comes back as an empty string.
            If Not IsNothing(mvarMdx) Then
                Return mvarMdx
            Else
                Return String.Empty
            End If
        End Get
    End Property

End Class
End Namespace
