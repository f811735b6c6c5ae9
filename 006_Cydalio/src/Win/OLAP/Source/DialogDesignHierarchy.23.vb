' Supports the hierarchy design dialog: it builds a periods-to-date submenu from a member's parent
' levels, opens FormFunctions to create or edit a parser function, and keeps the available-members
' tree and the olvCalculatedMember list in step. Checking a tree node rebuilds the shared
' mvarCPMembers name list from the tree, mirrors it onto the list's check boxes, then calls
' OnEndTransaction. Expanding a node that holds only the "_node_Dummy_" placeholder loads its real
' children through FillMember.
Imports Cydalio.OlapServer
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Chart
Imports C1.Win.C1FlexGrid
Imports System.Data.OleDb
Imports Cydalio.Common.Enumerations
Imports Cydalio.Common.Win
Imports Cydalio.Common.DBCommon
Imports Cydalio.Common.Win.Graphics
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.OlapParser
Imports Strings = Cydalio.Common.Strings

Namespace Win.OLAP.Source
    Partial Public Class DialogDesignHierarchy
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements IColorSchema, ISuperToolTip

#Region " Data Members "

        '================================================
        ' Selection
        '================================================

#End Region

#Region " Peripherical Controls Event Handlers "
        ''' <summary>
        ''' Rebuilds MyMenu's submenu with one item per parent level of MyOwner's level. The image
        ''' comes from ImageList16, using the level's Key converted to an integer as the index.
        ''' Every item shares the OnPeriodsToDateClick handler.
        ''' </summary>
        Private Sub PreparePeriodsToDateMenus(ByRef MyMenu As ToolStripMenuItem, _
                                                    ByVal MyOwner As Cydalio.Connectors.Olap.Member)
            Dim oLevel As Level
            Dim oParents As List(Of Level)

            Dim mNewMenu As ToolStripMenuItem

            ' Remove previous items...
            Call MyMenu.DropDownItems.Clear()

            ' Check whether cube contains levels...
            If Me.Cube Is Nothing Then Exit Sub
            ' The old items are cleared before these checks, so an early exit leaves the submenu
            ' empty rather than stale.
            If Me.Cube.Levels Is Nothing Then Exit Sub
            If Me.Cube.Levels.Count <= 0 Then Exit Sub

            ' Get list of parent levels 
            oParents = CType(MyOwner.Level, Level).Parents

            ' A parent list that is Nothing or empty also leaves the submenu empty.
            If Not oParents Is Nothing Then
                If oParents.Count > 0 Then
                    ' Add parent levels...
                    For Each oLevel In oParents
                        ' Create a menu item...
                        mNewMenu = New ToolStripMenuItem(oLevel.Name, ImageList16.Images(CInt(oLevel.Key)), AddressOf OnPeriodsToDateClick)
                        ' The handler is shared by all items, so the Level object on the Tag is
                        ' what tells the items apart.
                        mNewMenu.Tag = oLevel

                        ' Add menu item...
                        MyMenu.DropDownItems.Add(mNewMenu)
                    Next
                End If
            End If

        End Sub
#End Region

#Region " Get Parser Function "
        ''' <summary>
        ''' Shows FormFunctions for the current cube and dimension, optionally with a function name,
        ''' and returns the function built there. It returns Nothing when Response is False after
        ''' Prepare returns.
        ''' </summary>
        Public Function GetParserFunction(Optional ByVal MyFunctionName As String = "") As Cydalio.OlapParser.ParserFunction
            ' --------------------------------------------------------------------------
            ' Create a parser function...
            ' --------------------------------------------------------------------------
            Dim mvarParserFunction As Cydalio.OlapParser.ParserFunction = Nothing

            Dim oForm As FormFunctions
            Dim bResponse As Boolean

            ' This constructor overload takes the function name plus two empty strings, and passes
            ' Nothing in the third position.
            oForm = New FormFunctions(Me.Cube, Me.Dimension, Nothing, MyFunctionName, "", "")

            Try
                ' Prepare parser...
                oForm.SetImageList(Me.ImageList16)

                ' Show dialog...
                Call oForm.Prepare(Me)

                ' Response is only read after Prepare has returned, so it reflects how the user
                ' left the form.
                bResponse = oForm.Response
                If bResponse Then
                    ' Get parser function...
                    mvarParserFunction = oForm.ParserFunction()
                End If
            Finally
                ' The form is disposed in Finally, so it is released even if Prepare or
                ' ParserFunction throws.
                bResponse = Not oForm Is Nothing
                If bResponse Then Call oForm.Dispose()
            End Try

            Return mvarParserFunction
        End Function

        ''' <summary>
        ''' Same flow as GetParserFunction, but the form is seeded with an existing function. The
        ''' caller receives the form's result, or Nothing if the user did not confirm, never
        ''' MyParserFunction itself.
        ''' </summary>
        Public Function EditParserFunction(ByVal MyParserFunction As Cydalio.OlapParser.ParserFunction) As Cydalio.OlapParser.ParserFunction
            ' --------------------------------------------------------------------------
            ' Edit a parser function...
            ' --------------------------------------------------------------------------
            Dim mvarParserFunction As Cydalio.OlapParser.ParserFunction = Nothing

            Dim oForm As FormFunctions
            Dim bResponse As Boolean

            oForm = New FormFunctions(Me.Cube, MyParserFunction, Me.Dimension)

            Try
                ' Prepare parser...
                oForm.SetImageList(Me.ImageList16)

                ' Show dialog...
                Call oForm.Prepare(Me)

                bResponse = oForm.Response
                If bResponse Then
                    ' Get parser function...
                    mvarParserFunction = oForm.ParserFunction()
                End If
            Finally
                bResponse = Not oForm Is Nothing
                If bResponse Then Call oForm.Dispose()
            End Try

            Return mvarParserFunction
        End Function
#End Region

#Region " Update Data Steps "
        Public Sub UpdateData()
        End Sub

#End Region

#Region " Un/Check Members "
        ''' <summary>
        ''' While mvarFirstPass is set, this handler does nothing. Otherwise it re-collects every
        ''' checked tree node's name and makes the list's check boxes match. List items whose Tag is
        ''' Nothing, or of a type other than the four tested ones, keep their check state.
        ''' </summary>
        Private Sub tvAvailableMembers_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs)
            Dim oItem As ListViewItem
            Dim mName As String

            If mvarFirstPass Then Exit Sub

            If mvarCPMembers Is Nothing Then
                mvarCPMembers = New Strings.CPStrings
            End If

            ' The list is rebuilt from scratch on every check event, so nodes that were just
            ' unchecked drop out.
            Call mvarCPMembers.Clear()

            ' Collect checked members...
            If Me.tvAvailableMembers.GetNodeCount(False) > 0 Then
                Call Me.TVAddCPMembers(Me.tvAvailableMembers.Nodes)
            End If

            ' Uncheck all items...
            If Me.olvCalculatedMember.Items.Count > 0 Then
                ' GetType Is GetType(...) matches the exact type only, so a Tag whose type derives
                ' from one of these four is neither cleared nor checked.
                For Each oItem In Me.olvCalculatedMember.Items
                    If Not oItem.Tag Is Nothing AndAlso oItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                        oItem.Checked = False
                    End If
                    If Not oItem.Tag Is Nothing AndAlso oItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Measure) Then
                        oItem.Checked = False
                    End If
                    If Not oItem.Tag Is Nothing AndAlso oItem.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
                        oItem.Checked = False
                    End If
                    If Not oItem.Tag Is Nothing AndAlso oItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                        oItem.Checked = False
                    End If
                Next
            End If

            ' Check the items of the selected members...
            If mvarCPMembers.Count > 0 Then
                ' Each collected name is compared against every list item, so the work grows with
                ' the number of checked names times the number of items.
                For Each mName In mvarCPMembers
                    If Me.olvCalculatedMember.Items.Count > 0 Then
                        For Each oItem In Me.olvCalculatedMember.Items
                            If Not oItem.Tag Is Nothing AndAlso oItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                                ' Matching ignores case. For example, a checked name
                                ' "[Time].[2020]" checks an item whose UniqueName is
                                ' "[TIME].[2020]".
                                If mName.ToUpper.Equals(CType(oItem.Tag, Cydalio.Connectors.Olap.Member).UniqueName.ToUpper) Then
                                    oItem.Checked = True
                                End If
                            End If
                            If Not oItem.Tag Is Nothing AndAlso oItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Measure) Then
                                If mName.ToUpper.Equals(CType(oItem.Tag, Cydalio.Connectors.Olap.Measure).UniqueName.ToUpper) Then
                                    oItem.Checked = True
                                End If
                            End If
                            If Not oItem.Tag Is Nothing AndAlso oItem.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
                                If mName.ToUpper.Equals(CType(oItem.Tag, Cydalio.Olap.Data.PivotMeasure).UniqueName.ToUpper) Then
                                    oItem.Checked = True
                                End If
                            End If
                            If Not oItem.Tag Is Nothing AndAlso oItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                                If mName.ToUpper.Equals(CType(oItem.Tag, Cydalio.Connectors.Olap.CalculatedMember).UniqueName.ToUpper) Then
                                    oItem.Checked = True
                                End If
                            End If
                        Next
                    End If
                Next
            End If

            ' Runs only after both the clear pass and the check pass have finished, so it sees the
            ' final check state.
            Call Me.OnEndTransaction(Nothing, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Loads a node's children the first time it is expanded. A node is filled only when its
        ''' sole child is the "_node_Dummy_" placeholder, so nodes that were already filled are
        ''' skipped.
        ''' </summary>
        Private Sub tvAvailableMembers_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs)
            Dim mNodX As TreeNode

            ' Cancel if collapse option...
            mNodX = e.Node
            ' If the event carries no node, the handler stops here, before the placeholder test
            ' touches it.
            If mNodX Is Nothing Then Exit Sub

            ' Check if a dummy node is present...
            If Not (mNodX.GetNodeCount(False) = 1 AndAlso mNodX.Nodes.Item(0).Text = "_node_Dummy_") Then Exit Sub

            ' Fill member...
            Call FillMember(mNodX)
        End Sub
#End Region

    End Class

End Namespace
