Imports Cydalio.Connectors.Olap

Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP

Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits System.Windows.Forms.TreeView
    Implements IColorSchema
    Implements Common.ISuperToolTip
    Implements Common.ILicense

    Protected Overridable Sub AddNamedSets(ByVal ParentNode As TreeNode)
        Dim isRoot As Boolean
        Dim NamedSets As Cydalio.Connectors.Olap.NamedSets
        Dim NamedSet As Cydalio.Connectors.Olap.NamedSet
        Dim iNode As TreeNode

        isRoot = (ParentNode.Tag Is Nothing)
        If isRoot Then Exit Sub

        ' Only a node whose Tag is exactly a NamedSetGroup takes named-set children. Other tags
        ' return quietly.
        If Not (ParentNode.Tag.GetType Is GetType(Cydalio.Connectors.Olap.NamedSetGroup)) Then
            'Do nothing
            Exit Sub
        End If

        NamedSets = CType(ParentNode.Tag, NamedSetGroup).NamedSets(False)
        ' A group with no named sets adds nothing and returns quietly.
        If NamedSets Is Nothing Then Exit Sub
        If NamedSets.Count <= 0 Then Exit Sub

        For Each NamedSet In NamedSets
            iNode = New TreeNode(NamedSet.Name, 90, 90)
            iNode.Tag = NamedSet
            ParentNode.Nodes.Add(iNode)
        Next
    End Sub
    ''' <summary>
    ''' Opens the member search dialog on the level. Returns Nothing when the dialog is cancelled or
    ''' gives no search conditions.
    ''' </summary>
    Protected Overridable Function SelectLevelMembers(ByRef MyStartLevel As Level) As Cydalio.Connectors.Olap.Members
        Dim MyMembers As Cydalio.Connectors.Olap.Members = Nothing
        Dim SearchType As FilterOptionEnum = FilterOptionEnum.None
        Dim EditVar As Cydalio.Win.OLAP.Source.DialogSearchMembersComplex
        Dim IncludeMode As Integer
        Dim MyConditions As SearchConditions
        Dim MyComplexConditions As SearchConditions

        EditVar = New Cydalio.Win.OLAP.Source.DialogSearchMembersComplex(MyStartLevel, ConnectorName, False)
        Try
            EditVar.Designer = Me
            ' SearchType stays None when Execute returns False, so a cancelled dialog fetches
            ' nothing.
            If EditVar.Execute() Then
                SearchType = CType(EditVar.SearchOption, FilterOptionEnum)
            End If
            IncludeMode = EditVar.IncludeMode

            Select Case SearchType
                Case FilterOptionEnum.None
                Case FilterOptionEnum.All
                    ' The wait and normal notices bracket only the fetch, so the status bar shows
                    ' busy while the members load.
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextWait, Nothing)
                    MyMembers = db.GetMembers(MyStartLevel)
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextNormal, Nothing)
                Case FilterOptionEnum.Simple, FilterOptionEnum.Advanced
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextWait, Nothing)
                    MyConditions = EditVar.SearchConditions
                    ' A Nothing or empty condition set fetches nothing and returns Nothing.
                    If Not (MyConditions Is Nothing) AndAlso MyConditions.Count > 0 Then
                        MyMembers = db.GetMembers(MyConditions)
                    End If
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextNormal, Nothing)
                Case FilterOptionEnum.Complex
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextWait, Nothing)
                    MyComplexConditions = EditVar.SearchConditions
                    If Not (MyComplexConditions Is Nothing) AndAlso MyComplexConditions.Count > 0 Then
                        MyMembers = db.GetMembers(MyComplexConditions)
                    End If
                    OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.StatusChangeStatusBarTextNormal, Nothing)
            End Select

        Finally
            ' The dialog is disposed even if the fetch throws.
            If Not (EditVar Is Nothing) Then EditVar.Dispose()
        End Try
        Return MyMembers

    End Function
    Protected Overridable Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As TreeNode
        ' x and y are client coordinates of the tree. The result is Nothing when no node lies at
        ' that point.
        Return MyBase.HitTest(x, y).Node
    End Function


End Class
End Namespace
