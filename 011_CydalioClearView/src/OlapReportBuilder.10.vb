' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Olap.MdX
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Connection
Imports Cydalio.DBServer
Imports Cydalio.Win.SQL
Imports C1.Win.C1Report
Imports Cydalio.Win.OLAP

Partial Public Class OlapReportBuilder
    Inherits C1RibbonForm
    Implements IStatusBar
    Implements IPivotTableEvents
    Implements IDesignOlapReport
    Implements ISuperToolTip
    Implements Cydalio.Solutions.IQueryHistory
    Implements IColorSchema
    Implements IImageList

    ''' <summary>
    ''' Keeps the three security-context toggles mutually exclusive and enables the related inputs
    ''' to match the chosen one; a Nothing sender or any unrecognized sender resets everything to
    ''' the unspecified state.
    ''' </summary>
    Private Sub RTBSecurityContextCurrent_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            RTBSecurityContextUnSpecified.Checked = True
            RTBSecurityContextWindowsAD.Checked = False
            RTBSecurityContextCurrent.Checked = False
            TxtSecurityContextWindowsADUser.Enabled = False
            GBSecurityContextWindowsAuthentication.Enabled = False
        Else
            ' Select Case True tests each branch by reference against the sender and runs the
            ' first one that holds.
            Select Case True
                Case MySender Is RTBSecurityContextUnSpecified
                    RTBSecurityContextUnSpecified.Checked = True
                    RTBSecurityContextWindowsAD.Checked = False
                    RTBSecurityContextCurrent.Checked = False
                    TxtSecurityContextWindowsADUser.Enabled = False
                    GBSecurityContextWindowsAuthentication.Enabled = False
                Case MySender Is RTBSecurityContextWindowsAD
                    RTBSecurityContextUnSpecified.Checked = False
                    RTBSecurityContextWindowsAD.Checked = True
                    RTBSecurityContextCurrent.Checked = False
                    TxtSecurityContextWindowsADUser.Enabled = True
                    GBSecurityContextWindowsAuthentication.Enabled = True
                ' The current-context option enables the user text box but keeps the Windows
                ' authentication group disabled, whereas the Windows AD option enables both.
                Case MySender Is RTBSecurityContextCurrent
                    RTBSecurityContextUnSpecified.Checked = False
                    RTBSecurityContextWindowsAD.Checked = False
                    RTBSecurityContextCurrent.Checked = True
                    TxtSecurityContextWindowsADUser.Enabled = True
                    GBSecurityContextWindowsAuthentication.Enabled = False
                Case Else
                    RTBSecurityContextUnSpecified.Checked = True
                    RTBSecurityContextWindowsAD.Checked = False
                    RTBSecurityContextCurrent.Checked = False
                    TxtSecurityContextWindowsADUser.Enabled = False
                    GBSecurityContextWindowsAuthentication.Enabled = False
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Opens the AD user picker modally and, only when it reports a group selection with a non-null
    ''' user, writes the account as prefix, backslash, SAMAccountName into the user text box;
    ''' otherwise the box keeps its previous text.
    ''' </summary>
    Private Sub RBSecurityConextUsersSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Using objForm As New Win.Repository.FormSelectADUsers(ImageList, Me)
            objForm.ShowDialog(Me)
            ' The selection is read after ShowDialog returns, while the form is still alive inside
            ' the Using block.
            If objForm.SelectAGroup() Then
                If objForm.SelectedUser Is Nothing Then Exit Sub

                TxtSecurityContextWindowsADUser.Text = Common.PathSecurityADPrefix & "\" & CType(objForm.SelectedUser, Win.Repository.ADUser).SAMAccountName
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Holds the current index of QueryViewHistory.
    ''' </summary>
    ''' <remarks>
    ''' This property used when moving the history.
    ''' </remarks>
    Public ReadOnly Property CurrentHistoryIndex() As Integer Implements Cydalio.Solutions.IQueryHistory.CurrentHistoryIndex
        Get
            ' Acts as a one-based position: the Move methods and UpdateHistory treat the entry at
            ' zero-based position index minus 1 as the current one.
            Return mvarCurrentHistoryIndex
        End Get

    End Property
    ''' <summary>
    ''' The PivotHistories property is an instance of the Olap.Data.PivotHistories class.
    ''' </summary>
    Public ReadOnly Property PivotHistories() As Cydalio.Olap.Data.PivotHistories Implements Cydalio.Solutions.IQueryHistory.PivotHistories
        Get
            ' Creates the collection on first access, so callers never receive Nothing.
            If mvarPivotHistories Is Nothing Then
                mvarPivotHistories = New Cydalio.Olap.Data.PivotHistories
            End If
            Return mvarPivotHistories
        End Get

    End Property

    ReadOnly Property IsHistoryOn() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsHistoryOn
        Get
            ' The Move methods clear this flag while they restore an entry and set it back only on
            ' a failure path.
            Return mvarHistoryOn
        End Get

    End Property

    ReadOnly Property IsMoveFirstEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMoveFirstEnabled
        Get
            ' With one entry or none the getter falls through and returns the default False, so
            ' the navigation buttons stay disabled.
            If Me.PivotHistories.Count > 1 Then
                ' First and Previous share one test: both are available once the one-based index
                ' is past the first entry, e.g. index 2 or higher.
                Return Me.CurrentHistoryIndex > 1
            End If
        End Get
    End Property

    ReadOnly Property IsMovePreviousEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMovePreviousEnabled
        Get
            If Me.PivotHistories.Count > 1 Then
                Return Me.CurrentHistoryIndex > 1
            End If
        End Get
    End Property

    ReadOnly Property IsMoveNextEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMoveNextEnabled
        Get
            If Me.PivotHistories.Count > 1 Then
                ' Next and Last are both available while the one-based index is below the count,
                ' e.g. index 3 of 5 but not 5 of 5.
                Return Me.CurrentHistoryIndex < Me.PivotHistories.Count
            End If
        End Get
    End Property

    ReadOnly Property IsMoveLastEnabled() As Boolean Implements Cydalio.Solutions.IQueryHistory.IsMoveLastEnabled
        Get
            If Me.PivotHistories.Count > 1 Then
                Return Me.CurrentHistoryIndex < Me.PivotHistories.Count
            End If
        End Get
    End Property
    ''' <summary>
    ''' Changes the current history index in PivotHistories to the first item in the PivotHistories. 
    ''' </summary>
    Public Sub MoveFirst() Implements Cydalio.Solutions.IQueryHistory.MoveFirst
        ' Each Move method follows one pattern: clear the recording flag, fetch the target entry,
        ' take its QueryPairIndex as the new current index, and restore the query through
        ' HistoryClone only when the definition's runtime type is exactly ParserBuilder, since the
        ' GetType comparison rejects subclasses.
        If Me.PivotHistories.Count > 1 Then
            ' Cleared before restoring so that the restored query is not recorded as a new history
            ' entry.
            mvarHistoryOn = False
            Try
                Dim objHistory As PivotHistory
                objHistory = CType(Me.PivotHistories(0), PivotHistory)
                If Not objHistory Is Nothing Then
                    If Not objHistory.QueryModelDefinition Is Nothing Then
                        ' The new index comes from the entry itself, not from the position used to
                        ' fetch it, so it depends on QueryPairIndex matching the one-based scheme.
                        mvarCurrentHistoryIndex = objHistory.QueryPairIndex()
                        If objHistory.QueryModelDefinition.GetType Is GetType(Cydalio.OlapParser.ParserBuilder) Then
                            HistoryClone(CType(objHistory.QueryModelDefinition, ParserBuilder))
                        End If
                    Else
                        mvarHistoryOn = True
                    End If
                Else
                    mvarHistoryOn = True
                End If
            Catch ex As Exception
                ' Any failure, such as an out-of-range position, turns recording back on and
                ' leaves the current index unchanged.
                mvarHistoryOn = True
            Finally

            End Try
        End If
    End Sub

    Public Sub MovePrevious() Implements Cydalio.Solutions.IQueryHistory.MovePrevious
        If Me.PivotHistories.Count > 1 Then
            mvarHistoryOn = False
            Try

                ' With a one-based current index, the previous entry sits at zero-based position
                ' index minus 2; e.g. current index 3 fetches position 1, the second entry, and
                ' index 1 would ask for position -1 and land in the Catch.
                Dim objHistory As PivotHistory = CType(Me.PivotHistories(mvarCurrentHistoryIndex - 2), PivotHistory)
                If Not objHistory Is Nothing Then
                    If Not objHistory.QueryModelDefinition Is Nothing Then
                        mvarCurrentHistoryIndex = objHistory.QueryPairIndex()
                        If objHistory.QueryModelDefinition.GetType Is GetType(Cydalio.OlapParser.ParserBuilder) Then
                            HistoryClone(CType(objHistory.QueryModelDefinition, ParserBuilder))
                        End If
                    Else
                        mvarHistoryOn = True
                    End If
                Else
                    mvarHistoryOn = True
                End If

            Catch ex As Exception
                mvarHistoryOn = True
            End Try
        End If
    End Sub
    Public Sub MoveNext() Implements Cydalio.Solutions.IQueryHistory.MoveNext
        If Me.PivotHistories.Count > 1 Then
            mvarHistoryOn = False
            Try
                ' The one-based index used directly as a zero-based position addresses the entry
                ' after the current one; e.g. current index 2 fetches position 2, the third entry.
                Dim objHistory As PivotHistory = CType(Me.PivotHistories(mvarCurrentHistoryIndex), PivotHistory)
                If Not objHistory Is Nothing Then
                    If Not objHistory.QueryModelDefinition Is Nothing Then
                        mvarCurrentHistoryIndex = objHistory.QueryPairIndex()
                        If objHistory.QueryModelDefinition.GetType Is GetType(Cydalio.OlapParser.ParserBuilder) Then
                            HistoryClone(CType(objHistory.QueryModelDefinition, ParserBuilder))
                        End If
                    Else
                        mvarHistoryOn = True
                    End If
                Else
                    mvarHistoryOn = True
                End If
            Catch ex As Exception
                mvarHistoryOn = True
            End Try
        End If
    End Sub
    Public Sub MoveLast() Implements Cydalio.Solutions.IQueryHistory.MoveLast
        If Me.PivotHistories.Count > 1 Then
            mvarHistoryOn = False
            Try
                ' The last entry is at zero-based position Count minus 1, regardless of the
                ' current index.
                Dim objHistory As PivotHistory = CType(Me.PivotHistories(Me.PivotHistories.Count - 1), PivotHistory)
                If Not objHistory Is Nothing Then
                    If Not objHistory.QueryModelDefinition Is Nothing Then
                        mvarCurrentHistoryIndex = objHistory.QueryPairIndex()
                        If objHistory.QueryModelDefinition.GetType Is GetType(Cydalio.OlapParser.ParserBuilder) Then
                            HistoryClone(CType(objHistory.QueryModelDefinition, ParserBuilder))
                        End If
                    Else
                        mvarHistoryOn = True
                    End If
                Else
                    mvarHistoryOn = True
                End If
            Catch ex As Exception
                mvarHistoryOn = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Truncates forward history by removing every entry after the current one-based index, so a
    ''' new query can follow the current one; e.g. index 3 with 5 entries removes positions 3 and 4,
    ''' leaving 3 entries.
    ''' </summary>
    Private Sub UpdateHistory()
        Dim i As Integer
        Dim objArr As ArrayList
        If mvarCurrentHistoryIndex < Me.PivotHistories.Count Then
            If Me.PivotHistories.Count > 1 Then
                ' Entries are gathered into a separate list first and removed afterwards, so
                ' removals do not shift positions the first loop is still reading.
                objArr = New ArrayList
                For i = mvarCurrentHistoryIndex To Me.PivotHistories.Count - 1
                    objArr.Add(Me.PivotHistories(i))
                Next
                If objArr.Count > 0 Then
                    Try
                        ' An exception during removal is swallowed and ends the loop, leaving any
                        ' later gathered entries in the collection.
                        For i = 0 To objArr.Count - 1
                            Me.PivotHistories.Remove(CType(objArr.Item(i), PivotHistory))
                        Next
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Routes the four navigation buttons to the matching Move method by reference comparison; any
    ''' other sender does nothing.
    ''' </summary>
    Private Sub OnHistoryClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Select Case True
            Case MySender Is tOpMoveFirst
                MoveFirst()
            Case MySender Is tOpMoveNext
                MoveNext()
            Case MySender Is tOpMoveLast
                MoveLast()
            Case MySender Is tOpMovePrevious
                MovePrevious()
        End Select
    End Sub
    ''' <summary>
    ''' Copies the four Is...Enabled results onto the buttons; it has to run again after the index
    ''' or the collection changes for the buttons to reflect the new state.
    ''' </summary>
    Private Sub UpdateHistoryIcons()
        Me.tOpMoveFirst.Enabled = Me.IsMoveFirstEnabled
        Me.tOpMoveNext.Enabled = Me.IsMoveNextEnabled
        Me.tOpMoveLast.Enabled = Me.IsMoveLastEnabled
        Me.tOpMovePrevious.Enabled = Me.IsMovePreviousEnabled
    End Sub

End Class
