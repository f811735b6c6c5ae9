' Sets up the dialog and reports on its column tree. The constructor gives each of the three smart
' panels (rows, columns, filters) its own 24-pixel, 32-bit icon list holding the same two images.
' It then takes the caller's 16-pixel list, applies the color scheme and builds the tree, and
' finally sets mvarFirstPass and marks MainPanel dirty. GetButtonStatus answers from
' mvarIsNodeChecked after PropagateCheck has run over every top-level node of tvColumnMembers.
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Public Sub New(ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum, ByVal MyImageList As System.Windows.Forms.ImageList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' A failure here is only reported through ErrorHandler; the constructor carries on, so a
        ' panel may be left without its icons.
        Try
            SPColumns.IconSet24 = New ImageList()
            SPColumns.IconSet24.ImageSize = New System.Drawing.Size(24, 24)
            SPColumns.IconSet24.ColorDepth = ColorDepth.Depth32Bit
            SPColumns.IconSet24.Images.Add(My.Resources.c1frictn0217)
            SPColumns.IconSet24.Images.Add(My.Resources.c1frictn0218)

            SPFilters.IconSet24 = New ImageList()
            SPFilters.IconSet24.ImageSize = New System.Drawing.Size(24, 24)
            SPFilters.IconSet24.ColorDepth = ColorDepth.Depth32Bit
            SPFilters.IconSet24.Images.Add(My.Resources.c1frictn0217)
            SPFilters.IconSet24.Images.Add(My.Resources.c1frictn0218)

            SPRows.IconSet24 = New ImageList()
            SPRows.IconSet24.ImageSize = New System.Drawing.Size(24, 24)
            SPRows.IconSet24.ColorDepth = ColorDepth.Depth32Bit
            SPRows.IconSet24.Images.Add(My.Resources.c1frictn0217)
            SPRows.IconSet24.Images.Add(My.Resources.c1frictn0218)


        Catch ex As Exception
            ErrorHandler.Notify(ex)
        End Try

        ImageList16 = MyImageList

        Me.SetColorSkin(myColorSchema)

        StatusBar.Panels("NN").Visible = False
        ButtonOK.CommandName = "btnOK"
        ButtonCancel.CommandName = "btnCancel"

        CreateTreeView()

        ' ================================= SMART PANEL ====================================
        SPRows.ToolTip.SetToolTip(SPRows.CmdClose, "Click to close this view.")
        SPColumns.ToolTip.SetToolTip(SPColumns.CmdClose, "Click to close this view.")
        SPFilters.ToolTip.SetToolTip(SPFilters.CmdClose, "Click to close this view.")
        ' =================================================================================

        mvarFirstPass = True

        MainPanel.IsDirty = True

    End Sub
    Private Function GetButtonStatus() As Boolean
        Dim aNode As TreeNode
        Dim oNodeEnum As IEnumerator

        ' An empty tree gives False at once and leaves mvarIsNodeChecked as it was.
        If tvColumnMembers.Nodes.Count = 0 Then
            Return False
        End If

        ' Cleared first so the answer reflects only this walk, whatever PropagateCheck sets it to.
        mvarIsNodeChecked = False

        Try
            oNodeEnum = tvColumnMembers.Nodes.GetEnumerator
            While oNodeEnum.MoveNext
                aNode = CType(oNodeEnum.Current, TreeNode)
                Call PropagateCheck(aNode)
            End While

        Catch e As System.Exception
            ErrorHandler.Notify(e)
        Finally
            ' oNodeEnum stays Nothing if GetEnumerator threw; TypeOf on Nothing is False, so
            ' nothing is disposed then.
            If TypeOf oNodeEnum Is IDisposable Then
                CType(oNodeEnum, IDisposable).Dispose()
            End If
        End Try

        Return mvarIsNodeChecked

    End Function

End Class
End Namespace
