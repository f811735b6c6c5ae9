' Drives two ribbon areas of the MDX designer form and its query history. The security-context
' handlers keep three toggle buttons mutually exclusive and enable the user text box and user
' picker to match the chosen mode, with the picker writing a domain-qualified account name into
' that text box. The history members expose a lazily created history list, a current position and
' a recording flag through IQueryHistory. The navigation-enabled properties read the position, and
' MoveFirst rewrites both the position and the active parser builder while recording is switched
' off.
Option Strict Off
Option Explicit On

Imports System.Text.RegularExpressions

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Repository
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions

Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices


Imports C1.C1Excel
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports System.IO

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Cydalio.Common.ISuperToolTip, IDesignOlapReport, Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Solutions.IQueryHistory, Cydalio.Common.ILicense, Cydalio.Common.IImageList, Cydalio.Common.IColorSchema

#Region "Solutions Editors"


#End Region

#Region "Menu"
#End Region

#Region "Menu Security"
    ''' <summary>
    ''' A Nothing sender sets the Current mode, which is the same state the Case Else branch gives
    ''' any unrecognised sender.
    ''' </summary>
    Private Sub RTBSecurityContextCurrent_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            RTBSecurityContextCurrent.Checked = True
            RTBSecurityContextOther.Checked = False
            RTBSecurityContextRoles.Checked = False
            RTSecurityConextUser.Enabled = False
            RBSecurityConextUsersSelect.Enabled = False
            Return
        End If

        ' Select Case True runs the first branch whose reference comparison holds. Other enables
        ' both the user box and the picker, while Roles enables only the box, so in Roles mode the
        ' name must be typed by hand.
        Select Case True
            Case MySender Is RTBSecurityContextCurrent
                RTBSecurityContextCurrent.Checked = True
                RTBSecurityContextOther.Checked = False
                RTBSecurityContextRoles.Checked = False
                RTSecurityConextUser.Enabled = False
                RBSecurityConextUsersSelect.Enabled = False

            Case MySender Is RTBSecurityContextOther
                RTBSecurityContextCurrent.Checked = False
                RTBSecurityContextOther.Checked = True
                RTBSecurityContextRoles.Checked = False
                RTSecurityConextUser.Enabled = True
                RBSecurityConextUsersSelect.Enabled = True

            Case MySender Is RTBSecurityContextRoles
                RTBSecurityContextCurrent.Checked = False
                RTBSecurityContextOther.Checked = False
                RTBSecurityContextRoles.Checked = True
                RTSecurityConextUser.Enabled = True
                RBSecurityConextUsersSelect.Enabled = False

            Case Else
                RTBSecurityContextCurrent.Checked = True
                RTBSecurityContextOther.Checked = False
                RTBSecurityContextRoles.Checked = False
                RTSecurityConextUser.Enabled = False
                RBSecurityConextUsersSelect.Enabled = False
        End Select

    End Sub

    Private Sub RBSecurityConextUsersSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The dialog is built with this form's ImageList16 and colour schema, and the Finally
        ' block disposes it even if ShowDialog throws.
        Dim myForm As New FormSelectADUsers( _
            Me.ImageList16, _
            Me.ColorSchema)


        Try
            myForm.ShowDialog(Me)

            ' Only a confirmed dialog with a selected entry changes the text. The prefix is the
            ' domain of the Windows user running the program, not a value taken from the selected
            ' entry, giving Domain\SAMAccountName.
            If myForm.DialogOk Then
                If myForm.ADUser IsNot Nothing Then
                    RTSecurityConextUser.Text = (Environment.UserDomainName + "\" + CType(myForm.ADUser, ADUser).SAMAccountName)
                End If
            End If
        Finally
            If myForm Is Nothing = False Then
                myForm.Dispose()
            End If
        End Try
    End Sub
#End Region

#Region "History"
    Public ReadOnly Property CurrentHistoryIndex() As Integer Implements Cydalio.Solutions.IQueryHistory.CurrentHistoryIndex
        Get

            Return Me.mvarCurrentHistoryIndex

        End Get
    End Property

    Public ReadOnly Property PivotHistories() As PivotHistories Implements Cydalio.Solutions.IQueryHistory.PivotHistories
        Get


            ' Created on first read, so callers and the Count checks below never see Nothing.
            If Me.mvarPivotHistories Is Nothing Then
                Me.mvarPivotHistories = New PivotHistories
            End If

            Return Me.mvarPivotHistories

        End Get
    End Property

    Public ReadOnly Property IsHistoryOn() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsHistoryOn
        Get

            Return Me.mvarHistoryOn

        End Get
    End Property

    Public ReadOnly Property IsMoveFirstEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMoveFirstEnabled
        Get

            ' Positions are compared as if they start at 1. With three entries, position 1
            ' disables First and Previous, position 3 disables Next and Last, and position 2
            ' enables all four; a single entry disables everything.
            If Me.PivotHistories.Count > 1 Then
                Return Me.CurrentHistoryIndex > 1
            End If

            Return False

        End Get
    End Property

    Public ReadOnly Property IsMovePreviousEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMovePreviousEnabled
        Get

            If Me.PivotHistories.Count > 1 Then
                Return Me.CurrentHistoryIndex > 1
            End If

            Return False

        End Get
    End Property

    Public ReadOnly Property IsMoveNextEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMoveNextEnabled
        Get

            If Me.PivotHistories.Count > 1 Then
                Return Me.CurrentHistoryIndex < Me.PivotHistories.Count
            End If

            Return False

        End Get
    End Property

    Public ReadOnly Property IsMoveLastEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMoveLastEnabled
        Get
            If Me.PivotHistories.Count > 1 Then
                Return Me.CurrentHistoryIndex < Me.PivotHistories.Count
            End If

            Return False
        End Get
    End Property

    Public Sub MoveFirst() Implements Cydalio.Solutions.IQueryHistory.MoveFirst

        ' With zero or one entry there is nowhere to move, so the method returns before touching
        ' the recording flag.
        If Me.PivotHistories.Count <= 1 Then Return

        ' Move backwards...
        Me.mvarHistoryOn = False

        ' Recording stays off while the first entry is restored. A missing entry, a missing Tag or
        ' any exception turns it back on before returning, but a completed restore leaves it off.
        Try
            Dim mySingleHistory As PivotHistory = Me.PivotHistories(0)

            ' Restore History.
            If mySingleHistory Is Nothing = True Then
                Me.mvarHistoryOn = True
                Return
            End If

            If mySingleHistory.Tag Is Nothing = True Then
                Me.mvarHistoryOn = True
                Return
            End If

            ' The position is set from the entry's own Index rather than from its list slot 0, and
            ' it is set before the Tag type is checked.
            mvarCurrentHistoryIndex = mySingleHistory.Index

            ' The type test is exact, so a Tag of a class derived from ParserBuilder leaves the
            ' current parser builder unchanged even though the position has already moved.
            If mySingleHistory.Tag.GetType Is GetType(ParserBuilder) = True Then
                mvarParserBuilder = CType(mySingleHistory.Tag, ParserBuilder)
            End If

        Catch ex As Exception
            Me.mvarHistoryOn = True
            Return
        Finally
        End Try
    End Sub

#End Region


End Class
