' Collects the solution files attached to the start page's removable entries, and passes tooltip
' and licence queries on to the main window that created the page, so the page keeps no state of
' its own for them.
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls

Partial Public Class DockStartPage
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILicense

#Region " Variables "

#End Region

#Region " Methods "


    Friend Function GetStartupObjects() As List(Of SolutionFile)

        Dim mFile As SolutionFile
        Dim mObjects As New List(Of SolutionFile)

        ' Nothing is collected unless the list holds at least two nodes, so one node or none gives
        ' an empty list, never Nothing.
        If SPLStartUp.StartPageNodes.Count > 1 Then
            For Each mNode As StartPageNode In SPLStartUp.StartPageNodes
                ' Only removable nodes that carry a tag count, so fixed entries are skipped even
                ' when tagged.
                If mNode.CanBeDeleted = True AndAlso mNode.Tag Is Nothing = False Then
                    ' This exact-type test also rejects tags of types derived from SolutionFile.
                    ' For example, three nodes (fixed, removable with a SolutionFile, removable
                    ' with a string tag) give one file.
                    If mNode.Tag.GetType Is GetType(SolutionFile) = True Then
                        mFile = CType(mNode.Tag, SolutionFile)
                        mObjects.Add(mFile)
                    End If
                End If
            Next
        End If

        Return mObjects

    End Function


#End Region

#Region "IToolTip Properties"

    Public Property ShowToolTips As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            ' The value lives in the main window that created the page; the setter stores nothing.
            Return Me.Caller.ShowToolTips
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            ' The page reuses the main window's tooltip component rather than creating its own.
            Return Me.Caller.C1SuperTooltip
        End Get
    End Property

#End Region

#Region " Property License"

    Public ReadOnly Property License As Common.Constants.LicenseEnum Implements Common.ILicense.License
        Get
            ' The licence level is the main window's.
            Return Me.Caller.License
        End Get
    End Property

#End Region

End Class
