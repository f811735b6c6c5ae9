' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports Cydalio.DBServer
Imports Cydalio.Olap.Server
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Common.ImageUtility
Imports System.Xml.XPath
Imports Cydalio.Olap.Data

Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl

' Moved out of SegmentationControl.11.vb: CreateRootNode, CreateDataNode and CreateSummaryNode (nothing calls them) build nodes with
' image URLs, auto heights and unique names of the data (RootUniqueName...) that exist nowhere in this program.

        Protected Overridable Function CreateRootNode(ByVal MyLevel As Cydalio.Connectors.Olap.Level) As SegmentationNode
            ' Each call adds one new Root level to SegmentationLevels, holding only the node built
            ' here, and returns that node.
            Dim mySNode As SegmentationNode

            Dim mySLevel As SegmentationLevel

            mySLevel = New SegmentationLevel

            mySLevel.Level = MyLevel
            mySLevel.LevelType = SALevelTypeEnum.Root
            ' The level is added to the list before its node exists, so SegmentationLevels already
            ' holds it while the node is being filled in.
            Me.SegmentationLevels.Add(mySLevel)

            mySNode = New SegmentationNode
            ' The node is added to the level first and its properties are set afterwards, so the
            ' level holds the same object that the With block fills.
            mySLevel.Nodes.Add(mySNode)

            ' AutoHeight ends up False, because it is set True first and cleared at the end of the
            ' block. ImageUrl is set to Nothing twice, with the same result.
            With mySNode
                .BackColor1 = Me.RootBackColor1
                .BackColor2 = Me.RootBackColor2
                .ForeColor = Me.ForeColor
                .AutoHeight = True
                .Caption = ""
                ' A new Tahoma 8 font object is created for every node built.
                .Font = New System.Drawing.Font("Tahoma", 8)
                .BorderColor = Color.Silver
                .LinearGradientMode = Cydalio.Win.Controls.LinearGradientMode.Vertical
                .Image = Nothing
                .ImageList = Me.ImageList
                .ImagePosition = ImagePosition.Left
                .Width = 82
                .ImageUrl = Nothing
                .Value = 0
                .ImageUrl = Nothing
                .NodeType = SANodeTypeEnum.Root
                .AutoHeight = False

                ' UniqueName is copied only when SAData exists and holds a non-empty name;
                ' otherwise the node keeps whatever UniqueName it started with.
                If SAData IsNot Nothing AndAlso Not String.IsNullOrEmpty(SAData.RootUniqueName) Then
                    .UniqueName = SAData.RootUniqueName
                End If
            End With

            CreateRootNode = mySNode

        End Function

        ''' <summary>
        ''' Unlike CreateRootNode, this adds the node to no level or list, so placing it is left to
        ''' the caller.
        ''' </summary>
        Protected Overridable Function CreateDataNode() As SegmentationNode
            Dim mySNode As SegmentationNode

            mySNode = New SegmentationNode

            ' These are the same settings as the root node, except for the Data back colours, the
            ' Data node type and DataUniqueName.
            With mySNode
                .BackColor1 = Me.DataBackColor1
                .BackColor2 = Me.DataBackColor2
                .ForeColor = Me.ForeColor
                .AutoHeight = True
                .Caption = ""
                .Font = New System.Drawing.Font("Tahoma", 8)
                .BorderColor = Color.Silver
                .LinearGradientMode = Cydalio.Win.Controls.LinearGradientMode.Vertical
                .Image = Nothing
                .ImageList = Me.ImageList
                .ImagePosition = ImagePosition.Left
                .Width = 82
                .ImageUrl = Nothing
                .Value = 0
                .ImageUrl = Nothing
                .NodeType = SANodeTypeEnum.Data
                .AutoHeight = False

                If SAData IsNot Nothing AndAlso Not String.IsNullOrEmpty(SAData.DataUniqueName) Then
                    .UniqueName = SAData.DataUniqueName
                End If
            End With

            CreateDataNode = mySNode

        End Function

        ''' <summary>
        ''' Like the data node, this summary node is placed in no level here. All three builders
        ''' share the width of 82 and the Tahoma 8 font.
        ''' </summary>
        Protected Overridable Function CreateSummaryNode() As SegmentationNode
            Dim mySNode As SegmentationNode

            mySNode = New SegmentationNode

            With mySNode
                .BackColor1 = Me.SummaryBackColor1
                .BackColor2 = Me.SummaryBackColor1
                .ForeColor = Me.ForeColor
                .AutoHeight = True
                .Caption = ""
                .Font = New System.Drawing.Font("Tahoma", 8)
                ' The summary node has a DarkGray border, where the root and data nodes use
                ' Silver.
                .BorderColor = Color.DarkGray
                .LinearGradientMode = Cydalio.Win.Controls.LinearGradientMode.Vertical
                .Image = Nothing
                .ImageList = Me.ImageList
                .ImagePosition = ImagePosition.Left
                .Width = 82
                .ImageUrl = Nothing
                .Value = 0
                .ImageUrl = Nothing
                .NodeType = SANodeTypeEnum.Summary
                .AutoHeight = False

                ' The node takes SummaryUniqueName under the same check that the other two
                ' builders use.
                If SAData IsNot Nothing AndAlso Not String.IsNullOrEmpty(SAData.SummaryUniqueName) Then
                    .UniqueName = SAData.SummaryUniqueName
                End If
            End With

            CreateSummaryNode = mySNode

        End Function

' Moved out of SegmentationControl.11.vb: ColumnClause (nothing reads it) takes the member selection of a hierarchy on SAData that SAData does not hold.
        ''' <summary>
        ''' SAData must not be Nothing here, unlike in the node builders, which check it.
        ''' </summary>
        Public ReadOnly Property ColumnClause() As String
            Get
                ' The property returns an empty string when either the hierarchy or its member
                ' selection is Nothing.
                Dim myString As String = String.Empty

                If SAData.Hierarchy Is Nothing Then
                    ColumnClause = myString
                ElseIf SAData.Hierarchy.MemberSelection Is Nothing Then
                    ColumnClause = myString
                Else
                    ' A pipe follows every piece. For a selection clause X the result is NON
                    ' EMPTY|{|X|}|ON AXIS(0)|, with the trailing pipe included.
                    myString = myString & "NON EMPTY|"
                    myString = myString & "{|"
                    myString = myString & SAData.Hierarchy.MemberSelection.Clause & "|"
                    myString = myString & "}|"
                    myString = myString & "ON AXIS(0)|"

                    ' The result is returned by assigning to the property name, so it is set in
                    ' each branch.
                    ColumnClause = myString
                End If
            End Get
        End Property

End Class
End Namespace
