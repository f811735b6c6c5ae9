' Shared helpers that each take an untyped Object, cast it with DirectCast to one expected type
' and return a single member, so callers holding plain Object values can read repository dialogs,
' reports, tree nodes, lists and strings. A value of any other type raises InvalidCastException,
' and Nothing passes the cast but fails with NullReferenceException on the member access.
' GetNodesEnumerator, MoveNextItem and GetCurrentItem together walk a node collection:
' MoveNextItem must return True before GetCurrentItem is read.
Imports Cydalio.Repositories
Imports System.Collections.Generic
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports Cydalio.Win.Editors
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Repository
Imports Cydalio.Win.Data
Imports Cydalio.Win.Command
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.v2008
Imports C1.C1Report
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Reporting
Imports Cydalio.OlapServer.v2008
Imports C1.Report
Imports System.Data.SqlClient
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Dialogs
Imports Cydalio.Win.FormDef
Imports Cydalio.Win.FormDefReadOnly
Imports C1.Win.C1FlexGrid.Util.Pivot
Imports System.Drawing.Printing
Imports PowerPanels.Repositories
Imports Lormetro.Client.net2
Imports C1.Win.C1Ribbon
Imports PowerPanels.Form.Win.Controls
Partial Public Class RepositorySource
    Inherits TreeView

    ''' <summary>
    ''' NoInlining keeps each helper a separate call that the JIT will not fold into its caller.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Shared Function IsDialogOk(b As Object) As Boolean
        Return DirectCast(b, Global.Cydalio.Win.Repository.FormSelectRepositoryUserOrUserGroup).DialogOk
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Shared Function GetListCount(b As Object) As Integer
        Return DirectCast(b, List(Of Object)).Count
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Shared Function GetNodesEnumerator(b As Object) As Object
        Return DirectCast(b, TreeNodeCollection).GetEnumerator()
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Shared Function GetCurrentItem(b As Object) As Object
        Return DirectCast(b, IEnumerator).Current
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Shared Function GetReportFullName(b As Object) As Object
        Return DirectCast(b, Global.PowerPanels.Repositories.Report).FullName
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Shared Function ToUpperText(b As Object) As Object
        Return DirectCast(b, String).ToUpper()
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Shared Function MoveNextItem(b As Object) As Boolean
        Return DirectCast(b, IEnumerator).MoveNext()
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Shared Function GetReportGroupFullName(b As Object) As Object
        Return DirectCast(b, Global.PowerPanels.Repositories.ReportGroup).FullName
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Shared Function IsNodeExpanded(b As Object) As Boolean
        Return DirectCast(b, TreeNode).IsExpanded
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Friend Shared Function ContainsText(b As Object, c As Object) As Boolean
        Return DirectCast(b, String).Contains(DirectCast(c, String))
    End Function

End Class
