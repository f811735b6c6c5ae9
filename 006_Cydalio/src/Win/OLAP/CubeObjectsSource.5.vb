' Fills this tree view with OLAP objects, using overloads of InitialiseControlState that take a
' cube, hierarchy, level or explicit member list. Each overload that rebuilds the tree returns
' early in design mode or when the license has expired, clears the existing nodes and stores the
' owning cube in the shared mvarCube field. It then sets the unique-name tooltip flag from
' DisplayMode before adding nodes. The hierarchy and level overloads delegate node building to
' AddMembers, while the member-list overload builds one root node per member.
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
    ''' Stores the cube first so it is already set when the parameterless overload runs.
    ''' </summary>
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

        ' Clearing the selection before the nodes leaves no selected node pointing at a removed
        ' node.
        Me.SelectedNode = Nothing
        Me.Nodes.Clear()

        ' The cube is read from the hierarchy, so mvarCube matches the hierarchy whose members are
        ' added.
        mvarCube = MyHierarchy.Cube

        ' Only UniqueName mode turns the tooltip on; any other DisplayMode value leaves the flag
        ' as it was.
        Select Case Me.DisplayMode
            Case DimensionDisplayMode.Name, DimensionDisplayMode.Caption
                Me.ShowDimensionUniqueNameAsTooltip = False
            Case DimensionDisplayMode.UniqueName
                Me.ShowDimensionUniqueNameAsTooltip = True
        End Select

        AddMembers(MyHierarchy)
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

        Select Case Me.DisplayMode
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

        Select Case Me.DisplayMode
            Case DimensionDisplayMode.Name, DimensionDisplayMode.Caption
                Me.ShowDimensionUniqueNameAsTooltip = False
            Case DimensionDisplayMode.UniqueName
                Me.ShowDimensionUniqueNameAsTooltip = True
        End Select

        ' A null or empty list leaves the tree empty, since it was cleared above.
        If MyMembers IsNot Nothing AndAlso MyMembers.Count > 0 Then
            ' Repainting is suspended while nodes are added; EndUpdate sits after the Try so it
            ' still runs when adding fails.
            Me.BeginUpdate()

            Try
                For Each Member As Member In MyMembers
                    ' Members of the top level get a different image from the members below them.
                    If Member.LevelDepth = 0 Then
                        NodeCube = New TreeNode(Member.Name, 82, 82)
                    Else
                        NodeCube = New TreeNode(Member.Name, 84, 84)
                    End If
                    ' The Member itself is kept on the node so it can be read back from the node
                    ' later.
                    NodeCube.Tag = Member
                    Me.Nodes.Add(NodeCube)

                    ' A member with children, for example ChildCount 3, gets a single placeholder
                    ' child so the tree shows an expand button without loading the real children
                    ' here.
                    If Member.ChildCount > 0 Then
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
