' Handles text changes in the find box of the ribbon's search-and-replace group by calling the
' form's SetCursor with the default cursor, unless the form-level mvarFirstPass flag is set.
Imports System
Imports System.IO.File
Imports System.Security.Permissions
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.PropertyGrid
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports Cydalio.Common
Imports Cydalio.Common.Caching
Imports Cydalio.Common.LogFile
Imports Cydalio.Common.ErrorUtil
Imports Cydalio.Common.Utils
Imports Cydalio.Repositories
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.C1Report
Imports C1.Win
Imports Cydalio.Win
Imports Cydalio.Win.Renderers
Imports Cydalio.Win.Utilities
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Forms
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Forms
Imports Cydalio.Win.OLAP.Wizard
Imports Cydalio.Win.Tests
Imports Cydalio.Win.SQL
Imports Cydalio.Solutions
Imports Cydalio.Solutions.Graphics
Imports Cydalio.ClearView.Services

Partial Public Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Ribbon"

#Region "Item Search and Replace"



    ''' <summary>
    ''' The sender and event data are ignored, so what happens depends only on the current value of
    ''' mvarFirstPass.
    ''' </summary>
    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs)
        ' While mvarFirstPass is True, edits to the find text return early and leave the cursor as
        ' it was.
        If mvarFirstPass Then Exit Sub
        Me.SetCursor(Cursors.Default)
    End Sub

#End Region

#End Region

End Class
