' Implements the OK and Cancel buttons of a DAX query editor form, plus the interface members that
' it answers on behalf of Caller. OK requires a non-blank query. When mvarDAXQuery is set, OK also
' requires a DAXTable from an earlier test, then saves through that table before closing. Both
' buttons record the outcome in mvarDialogOk before closing the form. Colour schema, tooltips,
' license and image lists are all read from Caller, so Caller must be set before they are used.
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Solutions

Partial Public Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements ISuperToolTip
    Implements ILicense
    Implements IColorSchema
    Implements IImageList

#Region " Private Variables "

#End Region

#Region " Button Controls "

    Private Sub ButtonOK_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Trim makes a query of only whitespace count as undefined.
        If String.IsNullOrEmpty(Trim(Me.MdxEditor.Text)) Then
            ' The form stays open so the user can enter a query; mvarDialogOk is not changed on
            ' this path.
            MessageBox.Show("DAX query is not defined", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' Without a DAXQuery, the dialog closes as OK without requiring a test or a save.
        If Me.mvarDAXQuery IsNot Nothing Then
            Try
                ' Saving needs the table produced by testing the query.
                If Me.DAXTable Is Nothing Then
                    MessageBox.Show("Please test the query before saving", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                Else
                    ' The stored query and the literal True are passed to the table created during
                    ' testing.
                    Me.DAXTable.SaveQuery(Me.mvarDAXQuery, True)
                End If
            Catch ex As Exception
                ' Any exception from the save is shown as a warning and the form stays open, so
                ' the user can correct the query and try again.
                MessageBox.Show(ex.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
        End If
        ' Set before Close so the caller can read the result after the form closes.
        Me.mvarDialogOk = True
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Cancel records False even if an earlier attempt had set it, so a caller reading the
        ' result after Close sees a rejection.
        Me.mvarDialogOk = False
        Me.Close()
    End Sub

#End Region

#Region " IColorSchema Implementation "

    ''' <summary>
    ''' Assignments are ignored, and the value is always read from Caller.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return Me.Caller.ColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
        End Set
    End Property

#End Region

#Region " ISuperToolTip Implementation "

    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            ' The form holds no tooltip of its own and shares the one owned by Caller.
            Return Me.Caller.C1SuperTooltip
        End Get
    End Property

    ''' <summary>
    ''' As with ColorSchema, the setter is empty, so the value always follows Caller.
    ''' </summary>
    Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Return Me.Caller.ShowToolTips
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

#End Region

#Region " ILicense Implementation "

    Public ReadOnly Property License() As LicenseEnum Implements ILicense.License
        Get
            ' The license is never stored on this form; each read goes through Caller.
            Return Me.Caller.License
        End Get
    End Property

#End Region

#Region " IImageList Implementation "

    Public ReadOnly Property ImageList32() As ImageList Implements IImageList.ImageList32
        Get
            Return Me.Caller.ImageList32
        End Get
    End Property

    Public ReadOnly Property ImageList16() As ImageList Implements IImageList.ImageList16
        Get
            Return Me.Caller.ImageList16
        End Get
    End Property

    Public ReadOnly Property ImageList24() As ImageList Implements IImageList.ImageList24
        Get
            Return Me.Caller.ImageList24
        End Get
    End Property

#End Region

#Region " IStatusBar Implementation "



    Public Sub InitialiseExplorers() Implements IStatusBar.InitialiseExplorers

    End Sub


    Public Sub SetCursor(ByVal MyCursor As Cursor) Implements IStatusBar.SetCursor
        ' Only this form's cursor changes, not Caller's.
        Me.Cursor = MyCursor
    End Sub

#End Region

#Region " Properties "

    Friend Property FindString() As String
        Get
            ' The getter never returns Nothing. A Nothing value is stored back as an empty string.
            If String.IsNullOrEmpty(mvarFindString) Then
                mvarFindString = String.Empty
            End If
            Return mvarFindString
        End Get
        Set(ByVal Value As String)
            mvarFindString = Value
        End Set
    End Property

    Friend Property ReplaceString() As String
        Get
            ' Same normalisation as FindString: after storing Nothing, the getter returns "" and
            ' writes "" back to the field.
            If String.IsNullOrEmpty(mvarReplaceString) Then
                mvarReplaceString = String.Empty
            End If
            Return mvarReplaceString
        End Get
        Set(ByVal Value As String)
            mvarReplaceString = Value
        End Set
    End Property

#End Region

#Region " Methods "



#End Region

End Class
