' Sets up the calculated-member dialog's panels and fills its editor, format string and solve
' order from a given calculated member, then reacts to notifications from the cube objects source.
' InitialiseControls places the editor, toolbar and cube objects source into their panels and
' stores the member in mvarCalculatedMember. Drag notifications reach OnDSPropertyChanged, which
' passes the dragged object to DropItemOnEditor, which turns it into unique-name text for
' InsertTextInEditor.
Imports C1.Win.C1Command
Imports Cydalio.Comparison
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Controls
Imports Cydalio.Common
Namespace Win.OLAP.Source
    Partial Public Class DialogPivotCalculatedMember
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema

#Region "Private fields"
#End Region
#Region "Initialisation"
        Public Sub InitialiseControls(ByVal MyCalculatedMember As Cydalio.Connectors.Olap.CalculatedMember)
            Dim b As Boolean
            DockingTabObjects.Font = Me.Font
            DockingTabObjects.ImageList = ImageList16
            PanelEditor.Controls.Add(Me.Editor)
            PanelEditorToolbar.Controls.Add(Me.EditorToolbar)
            PanelCubeObjects.Controls.Add(Me.CubeObjectsSource)
            PanelEditor.Width = 50
            PanelEditorToolbar.Width = 46
            PanelCubeObjects.Width = 92
            PanelFunctions.Width = 96
            mvarCalculatedMember = MyCalculatedMember
            ' The name goes into the editor only when a member was passed and its name is
            ' non-empty, so a new member starts with an empty editor.
            b = MyCalculatedMember IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyCalculatedMember.Name)
            If b Then
                InsertTextInEditor(MyCalculatedMember.Name)
            End If
            ' The function panel gets its source control only when Hierarchy is set; otherwise
            ' PanelFunctions stays empty.
            b = Not (Hierarchy Is Nothing)
            If b Then
                mvarPivotFunctionSource.Dock = System.Windows.Forms.DockStyle.Fill
                PanelFunctions.Controls.Add(mvarPivotFunctionSource)
            End If
            ' Any exception in this block ends it silently, including when no member was passed or
            ' the solve order isn't numeric, so later fields keep their defaults.
            Try
                b = Not String.IsNullOrEmpty(mvarCalculatedMember.FormatString)
                If b Then
                    ComboFormatString.Text = mvarCalculatedMember.FormatString
                End If
                b = Not String.IsNullOrEmpty(mvarCalculatedMember.SolveOrder)
                If b Then
                    ' SolveOrder is held as text, so "12" becomes 12 here; a value outside the
                    ' control's range throws and is swallowed.
                    NumericSolveOrder.Value = CInt(mvarCalculatedMember.SolveOrder)
                End If
            Catch ex As Exception
            End Try

        End Sub
#End Region
#Region "DS Events"
        Private Sub OnDSPropertyChanged(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)
            ' Only the drag-drop, add-to-editor context, colour change and fetching cases act;
            ' every other notification is ignored.
            Select Case MyProperty
                Case CubeObjectsSourceEnum.DRAGDROPeditor
                    DropItemOnEditor(MyData)
                Case CubeObjectsSourceEnum.ContextOnDsEditor

                Case CubeObjectsSourceEnum.AppendInEditor
                Case CubeObjectsSourceEnum.InsertInEditor
                Case CubeObjectsSourceEnum.ReplaceInEditor

                Case CubeObjectsSourceEnum.ContextAddToEDITOR
                    MySender.PrepareContextMenu("Add to editor area", MyData)
                Case CubeObjectsSourceEnum.ChangeColorSource
                    SetPanelStatus("", True)
                Case CubeObjectsSourceEnum.FetchingData
                    SetPanelStatus("Populating data...", True)
                Case CubeObjectsSourceEnum.FetchedData

                Case CubeObjectsSourceEnum.ClickedData

                Case CubeObjectsSourceEnum.MouseMoveUnderData

            End Select

        End Sub

#End Region
#Region "DS handlers"
        Private Sub DropItemOnEditor(ByRef MyData As Object)
            Dim MyText As String
            If MyData Is Nothing Then
                Return
            End If
            MyText = String.Empty
            ' Matching is on the exact runtime type, so a subclass of these types matches no case
            ' and inserts nothing.
            Select Case True
                ' A dimension matches but sets no text, so dropping one leaves the editor
                ' unchanged.
                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Dimension)
                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                    MyText = CType(MyData, Cydalio.Connectors.Olap.Hierarchy).UniqueName
                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                    MyText = CType(MyData, Cydalio.Connectors.Olap.Level).UniqueName
                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                    MyText = CType(MyData, Cydalio.Connectors.Olap.Member).UniqueName
                Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                    MyText = CType(MyData, Cydalio.Connectors.Olap.Measure).UniqueName
            End Select
            ' For example, a dropped measure inserts its UniqueName, while an empty unique name
            ' inserts nothing.
            If Not String.IsNullOrEmpty(MyText) Then
                InsertTextInEditor(MyText)
            End If
        End Sub
#End Region

    End Class
End Namespace
