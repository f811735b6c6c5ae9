Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Exceptions
Imports Cydalio.Common.Localization
Imports Cydalio.Win.Dialogs
Imports Cydalio.Win.Forms
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits TreeView
    Implements IColorSchema, ISuperToolTip, ILicense

#Region "Tree Objects definitions"
    'Main Cube Object
#End Region

#Region "Initial State"
    ''' <summary>
    ''' Leaves the tree unchanged in the designer or when the license has expired. The tree is
    ''' cleared only after both checks pass.
    ''' </summary>
    Public Overridable Sub InitialiseControlState()
        If Me.DesignMode Then
            Exit Sub
        End If
        If Me.LicenseExpired Then
            Exit Sub
        End If

        Me.SelectedNode = Nothing
        Me.Nodes.Clear()

        ' With no cube the tree stays empty after the clear above.
        If mvarCube Is Nothing Then
            Exit Sub
        End If

        Me.BeginUpdate()

#Region "Add Cubes"
        ' The cube node is built only when none exists yet. Later calls reuse it with its existing
        ' text and Tag.
        If NodeCube Is Nothing Then
            NodeCube = New TreeNode(mvarCube.Name, 34, 34)
            NodeCube.Tag = mvarCube
        End If

        Prv_Populate(NodeCube)

        ' In these modes the cube node is populated but not added as a root, so the tree shows no
        ' cube node.
        Select Case Me.ObjectsMode
            Case eObjectsMode.Dimensions, eObjectsMode.Hierarchies, eObjectsMode.Levels, eObjectsMode.Members
            Case Else
                Me.Nodes.Add(NodeCube)
        End Select
#End Region

        Me.EndUpdate()
    End Sub

    Public Overridable Sub InitialiseControlState(ByVal MyCube As Cube)
        mvarCube = MyCube

        InitialiseControlState()
    End Sub


    Public Overridable Sub InitialiseControlState(ByVal MyHierarchy As Hierarchy)
        If Me.DesignMode Then
            Exit Sub
        End If
        If Me.LicenseExpired Then
            Exit Sub
        End If

        Me.SelectedNode = Nothing
        Me.Nodes.Clear()

        mvarCube = MyHierarchy.Cube

        ' Other display modes leave the tooltip setting as it was.
        Select Case Me.DimensionDisplayMode
            Case DimensionDisplayMode.Name, DimensionDisplayMode.Caption
                Me.ShowDimensionUniqueNameAsTooltip = False
            Case DimensionDisplayMode.UniqueName
                Me.ShowDimensionUniqueNameAsTooltip = True
        End Select

        Prv_AddMembers(MyHierarchy)
    End Sub

    Public Overridable Sub InitialiseControlState(ByVal MyLevel As Level)
        If Me.DesignMode Then
            Exit Sub
        End If
        If Me.LicenseExpired Then
            Exit Sub
        End If

        Me.SelectedNode = Nothing
        Me.Nodes.Clear()

        Me.mvarCube = MyLevel.Cube

        Select Case Me.DimensionDisplayMode
            Case DimensionDisplayMode.Name, DimensionDisplayMode.Caption
                Me.ShowDimensionUniqueNameAsTooltip = False
            Case DimensionDisplayMode.UniqueName
                Me.ShowDimensionUniqueNameAsTooltip = True
        End Select

        AddMembers(MyLevel)
    End Sub

    ''' <summary>
    ''' InitialiseControlState for the given members
    ''' </summary>
    Public Overridable Sub InitialiseControlState(ByVal MyCube As Cube, ByVal MyMembers As Members)
        If Me.DesignMode Then
            Exit Sub
        End If
        If Me.LicenseExpired Then
            Exit Sub
        End If

        Me.SelectedNode = Nothing
        Me.Nodes.Clear()

        mvarCube = MyCube

        Select Case Me.DimensionDisplayMode
            Case DimensionDisplayMode.Name, DimensionDisplayMode.Caption
                Me.ShowDimensionUniqueNameAsTooltip = False
            Case DimensionDisplayMode.UniqueName
                Me.ShowDimensionUniqueNameAsTooltip = True
        End Select

        ' An empty or Nothing list leaves the tree cleared.
        If MyMembers IsNot Nothing AndAlso MyMembers.Count > 0 Then
            Me.BeginUpdate()

            ' Any exception stops adding members without an error. Nodes already added stay, and
            ' EndUpdate still runs.
            Try
                For Each Member As Member In MyMembers
                    ' Members without a parent get a different image from members that have one.
                    If IsNothing(Member.Parent) Then
                        NodeCube = New TreeNode(Member.Name, 82, 82)
                    Else
                        NodeCube = New TreeNode(Member.Name, 84, 84)
                    End If
                    NodeCube.Tag = Member
                    Me.Nodes.Add(NodeCube)

                    If Member.ChildCount > 0 Then
                        ' This placeholder child makes the node show an expand box. Members
                        ' without children get none.
                        NodeCube.Nodes.Add(New TreeNode("_node_Dummy_"))
                    End If
                Next
            Catch ex As Exception
            End Try

            Me.EndUpdate()
        End If
    End Sub
#End Region

End Class

End Namespace
