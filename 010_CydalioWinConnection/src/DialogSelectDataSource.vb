' Lets the user pick one data source from a DataSourceClient, optionally limited to one source
' type, and reports the choice back to the caller. The constructor fills a list view with one row
' per matching source, with each DataSource kept in the row's Tag. Mouse-down hit testing records
' the row and enables OK only when that row holds a DataSource. OK, double-click and Enter all go
' through the same check, set DialogOk and hide the form, so the caller reads DialogOk and
' DataSource after ShowDialog returns. The "new" ribbon buttons open connection dialogs and, when
' one returns a source, rebuild the list.
Imports Cydalio.OlapServer
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions

Public Class DialogSelectDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip

    ''' <summary>
    ''' Supplies the DataSources collection that InitialiseDataSources reads; it is also passed to
    ''' the connection dialogs, whose new sources show up when the list is rebuilt.
    ''' </summary>
    Private mvarDataSourceClient As Cydalio.Solutions.DataSourceClient
    ''' <summary>
    ''' Row under the last mouse-down, or Nothing; the DataSource property and the OK handler both
    ''' read it.
    ''' </summary>
    Private mvarSelectedListItem As ListViewItem
    Private mvarDialogOk As Boolean

    ''' <summary>
    ''' Filter on DataSource.Type; null or empty lists every source, and any other value is matched
    ''' without regard to case.
    ''' </summary>
    Private mvarDataSourceType As String
    Private mvarISuperToolTip As Cydalio.Common.ISuperToolTip

    Public Sub New(ByVal MyDataSourceClient As Cydalio.Solutions.DataSourceClient, ByVal MyImageList As ImageList, ByVal MyDataSourceType As String, ByVal myColorSchema As ColorSchemaEnum, ByRef MyISuperToolTip As Cydalio.Common.ISuperToolTip)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try

            'Set localized text for this dialog
            Me.Text = My.Resources.PowerPanels.ELEMENT_SELECT
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL

        Catch ex As Exception

        End Try

        mvarDataSourceClient = MyDataSourceClient
        mvarSelectedListItem = Nothing

        ' Must be assigned before RBNew takes image slot 6 from ImageList16 below, and before the
        ' list rows use the same slot.
        Me.ImageList16 = MyImageList
        Me.lvSelectDataSource.View = View.Details
        Me.lvSelectDataSource.SmallImageList = MyImageList

        mvarDataSourceType = MyDataSourceType
        mvarISuperToolTip = MyISuperToolTip

        ' Lets the form's KeyDown handler see Enter, Escape and F1 before the focused control
        ' handles them.
        Me.KeyPreview = True

        Me.ColorSchema = myColorSchema

        Me.RBNew.SmallImage = Me.ImageList16.Images(6)

        ' Needs the client and the type filter, which are stored above, so it must run after those
        ' assignments.
        InitialiseDataSources()

        ' Wired here rather than with Handles; the list is already filled at this point.
        AddHandler Me.lvSelectDataSource.MouseMove, AddressOf lvSelectDataSource_MouseMove

    End Sub

    Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            ' Maps the ribbon VisualStyle's integer value back to a schema, and any value outside
            ' 0 to 5 becomes OfficeBlue.
            Select Case CInt(Me.VisualStyle)

                Case 0
                    Return ColorSchemaEnum.OfficeBlack
                Case 1
                    Return ColorSchemaEnum.OfficeBlue
                Case 2
                    Return ColorSchemaEnum.OfficeSilver
                Case 3
                    Return ColorSchemaEnum.Office2010Black
                Case 4
                    Return ColorSchemaEnum.Office2010Blue
                Case 5
                    Return ColorSchemaEnum.Office2010Silver
                Case Else
                    Return ColorSchemaEnum.OfficeBlue
            End Select

        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            ' Values outside 0 to 5 leave VisualStyle unchanged.
            Select Case CInt(MyValue)
                Case 0
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                Case 1
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver

                Case 2
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case 3
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case 4
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case 5
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black

            End Select

            ' Colours the list from the schema reported by the getter, which derives it from the
            ' visual style just applied rather than from MyValue.
            Select Case CInt(Me.ColorSchema)
                Case 0
                    Me.lvSelectDataSource.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2007
                    Me.lvSelectDataSource.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Blue_Control_ForeColor
                Case 1
                    Me.lvSelectDataSource.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Silver_Control_ForeColor
                    Me.lvSelectDataSource.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2007
                Case 2
                    Me.lvSelectDataSource.BackColor = Color.FromArgb(128, 128, 128)
                    Me.lvSelectDataSource.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Black_Control_ForeColor
                Case 3
                    Me.lvSelectDataSource.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Blue_Control_ForeColor
                    Me.lvSelectDataSource.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2010
                Case 4
                    Me.lvSelectDataSource.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Silver_Control_ForeColor
                    Me.lvSelectDataSource.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2010
                Case 5
                    Me.lvSelectDataSource.BackColor = Color.FromArgb(128, 128, 128)
                    Me.lvSelectDataSource.ForeColor = Cydalio.Common.Constants.SkinColorConstants.Black_Control_ForeColor
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the list from scratch, so calling it again after a new source is created adds no
    ''' duplicate rows. When DataSources is Nothing or empty, the list is left empty.
    ''' </summary>
    Private Sub InitialiseDataSources()

        Dim myDataSource As Cydalio.Solutions.DataSource
        Dim MyDataSourceItem As ListViewItem
        Dim myDataSourceSelected As Cydalio.Solutions.DataSource
        Dim myDataSourceItemSelected As ListViewItem

        ' BeginUpdate and EndUpdate suppress redrawing while rows are cleared and added.
        Me.lvSelectDataSource.BeginUpdate()
        Me.lvSelectDataSource.Items.Clear()

        If Me.DataSourceClient.DataSources IsNot Nothing AndAlso Me.DataSourceClient.DataSources.Count > 0 Then

            If String.IsNullOrEmpty(mvarDataSourceType) Then

                For Each myDataSource In Me.DataSourceClient.DataSources
                    MyDataSourceItem = Me.lvSelectDataSource.Items.Add(myDataSource.DisplayName)
                    MyDataSourceItem.ImageIndex = 6
                    MyDataSourceItem.Tag = myDataSource
                Next myDataSource

            Else

                For Each myDataSourceSelected In Me.DataSourceClient.DataSources
                    ' Both sides are upper-cased, so a type "msolap" matches a filter "MSOLAP".
                    If myDataSourceSelected.Type.ToUpper.Equals(mvarDataSourceType.ToUpper) Then
                        myDataSourceItemSelected = Me.lvSelectDataSource.Items.Add(myDataSourceSelected.DisplayName)
                        myDataSourceItemSelected.ImageIndex = 6
                        myDataSourceItemSelected.Tag = myDataSourceSelected
                    End If
                Next

            End If

        End If

        Me.lvSelectDataSource.EndUpdate()

    End Sub

    ''' <summary>
    ''' Returns the item at (x, y) only when the point also lies inside that item's Bounds;
    ''' otherwise it returns Nothing.
    ''' </summary>
    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer, ByVal MyListView As ListView) As ListViewItem
        Dim MyListViewItem As ListViewItem = _
            CType(MyListView.GetItemAt(x, y), ListViewItem)

        Dim itemrect As Rectangle
        Dim pt As Point

        If MyListViewItem IsNot Nothing Then
            pt = New Point
            pt.X = x
            pt.Y = y

            itemrect = MyListViewItem.Bounds

            If itemrect.Contains(pt) Then
                'Return the hit
                Return MyListViewItem
            End If
        End If

        'Return Nothing cuz no hit
        Return Nothing

    End Function

    ''' <summary>
    ''' Passes through to the ISuperToolTip given to the constructor and is False when none was
    ''' given; assigning a value has no effect.
    ''' </summary>
    Public Overridable Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            If Not Me.ISuperToolTip Is Nothing Then
                Return Me.ISuperToolTip.ShowToolTips
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no ISuperToolTip was supplied; the MouseMove handler checks for that
    ''' before setting a tooltip.
    ''' </summary>
    Public Overridable ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            If Not Me.ISuperToolTip Is Nothing Then
                Return CType(Me.ISuperToolTip.C1SuperTooltip, C1.Win.C1SuperTooltip.C1SuperTooltip)
            End If

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' True only after OK accepted a row holding a DataSource; Cancel and Escape reset it to False.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property


    Public ReadOnly Property DataSourceClient() As Cydalio.Solutions.DataSourceClient
        Get
            Return mvarDataSourceClient
        End Get
    End Property


    ''' <summary>
    ''' Returns the currently selected DataSource.
    ''' </summary>
    Public ReadOnly Property DataSource() As Cydalio.Solutions.DataSource
        Get
            ' The Tag must be exactly of type DataSource; GetType compares the runtime type, so an
            ' instance of a derived type also yields Nothing.
            If mvarSelectedListItem Is Nothing Then
                Return Nothing
            ElseIf mvarSelectedListItem.Tag Is Nothing Then
                Return Nothing
            ElseIf mvarSelectedListItem.Tag.GetType IsNot GetType(Cydalio.Solutions.DataSource) Then
                Return Nothing
            End If

            Return CType(mvarSelectedListItem.Tag, Cydalio.Solutions.DataSource)

        End Get
    End Property

    Public ReadOnly Property ISuperToolTip() As Cydalio.Common.ISuperToolTip
        Get
            Return mvarISuperToolTip
        End Get
    End Property

    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        ' Same three checks as the DataSource property, so DialogOk never becomes True while
        ' DataSource would return Nothing.
        If mvarSelectedListItem Is Nothing Then
            Exit Sub
        ElseIf mvarSelectedListItem.Tag Is Nothing Then
            Exit Sub
        ElseIf mvarSelectedListItem.Tag.GetType IsNot GetType(Cydalio.Solutions.DataSource) Then
            Exit Sub
        End If

        mvarDialogOk = True
        ' Hide ends ShowDialog but keeps the form alive, so the caller can still read DialogOk and
        ' DataSource.
        Me.Hide()

    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

        mvarDialogOk = False

        Me.Hide()

    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

    End Sub

    ''' <summary>
    ''' Handles both RBNew and RBOlapDataSource. Only RBNew with the filter set to MSOLAP or MSSQL
    ''' takes a type-specific branch; every other case, including RBOlapDataSource or an empty
    ''' filter, falls through to the cube connection dialog at the end.
    ''' </summary>
    Private Sub OnButtonNew(ByVal MySender As Object, ByVal e As EventArgs) Handles RBNew.Click, RBOlapDataSource.Click

        Dim bHaveOlap As Boolean = False

        If MySender IsNot Nothing Then
            If MySender Is Me.RBNew Then
                If Not String.IsNullOrEmpty(Me.mvarDataSourceType) Then

                    ' The filter is upper-cased, so a filter "mssql" still selects the SQL Server
                    ' branch.
                    Select Case Me.mvarDataSourceType.ToUpper

                        Case "MSOLAP".ToUpper

                            Using MyCubeConnection As DialogCubeConnection = New DialogCubeConnection(Me.DataSourceClient, Me.ImageList16, Me.ColorSchema)
                                MyCubeConnection.ShowDialog(Me)
                                ' The list is rebuilt only when the dialog both returned OK and
                                ' produced a DataSource; the Using block disposes the dialog
                                ' first.
                                If MyCubeConnection.DialogOk AndAlso MyCubeConnection.DataSource IsNot Nothing Then
                                    bHaveOlap = True
                                End If
                            End Using

                            If bHaveOlap Then
                                InitialiseDataSources()
                            End If
                            ' Exit prevents the fallback cube dialog below from opening a second
                            ' time.
                            Exit Sub

                        Case "MSSQL".ToUpper

                            Using MySQLServerConnection As FormSQLConnection = New FormSQLConnection(Me.DataSourceClient, Me.ImageList16, Me.ColorSchema)
                                MySQLServerConnection.ShowDialog(Me)
                                If MySQLServerConnection.DialogOk AndAlso MySQLServerConnection.DataSource IsNot Nothing Then
                                    bHaveOlap = True
                                End If
                            End Using

                            If bHaveOlap Then
                                'Add the new SQL Data Sources
                                InitialiseDataSources()
                            End If
                            ' Exit prevents the fallback cube dialog below from opening after the
                            ' SQL Server form.
                            Exit Sub

                    End Select

                End If
            End If
        End If

        Using myDialogConnection As DialogCubeConnection = New DialogCubeConnection(Me.DataSourceClient, Me.ImageList16, Me.ColorSchema)
            myDialogConnection.ShowDialog(Me)
            If myDialogConnection.DialogOk AndAlso myDialogConnection.DataSource IsNot Nothing Then
                bHaveOlap = True
            End If
        End Using

        If bHaveOlap Then
            InitialiseDataSources()
        End If

    End Sub

    ''' <summary>
    ''' Opens the SQL Server connection form whatever the type filter is; after a successful result
    ''' the rebuilt list still shows only sources that match the filter.
    ''' </summary>
    Private Sub OnButtonNewSql(ByVal sender As Object, ByVal e As EventArgs) Handles RBSQLDataSource.Click

        Dim bHaveOlap As Boolean = False

        Using MySQLServerConnection As FormSQLConnection = New FormSQLConnection(Me.DataSourceClient, Me.ImageList16, Me.ColorSchema)
            MySQLServerConnection.ShowDialog(Me)
            If MySQLServerConnection.DialogOk AndAlso MySQLServerConnection.DataSource IsNot Nothing Then
                bHaveOlap = True
            End If
        End Using

        If bHaveOlap Then
            'Add the new SQL Data Sources
            InitialiseDataSources()
        End If

    End Sub

    Private Sub lvSelectDataSource_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelectDataSource.MouseDoubleClick
        ' A double-click is preceded by a mouse-down, which has already recorded the row; the OK
        ' handler repeats the checks, so double-clicking empty space does nothing.
        OnButtonOkClick(Nothing, EventArgs.Empty)
    End Sub

    Private Sub lvSelectDataSource_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSelectDataSource.MouseDown

        ' OK is disabled and the selection cleared first, so a click outside any row leaves the
        ' dialog with nothing accepted.
        ButtonOK.Enabled = False

        mvarSelectedListItem = Nothing

        If Me.lvSelectDataSource.Items Is Nothing Then

            Exit Sub

        ElseIf Me.lvSelectDataSource.Items.Count <= 0 Then

            Exit Sub

        End If

        ' The recorded row comes from the hit test, not from the list view's own selection.
        mvarSelectedListItem = NodeHitTest(e.X, e.Y, Me.lvSelectDataSource)

        If mvarSelectedListItem Is Nothing Then
            Exit Sub
        ElseIf mvarSelectedListItem.Tag Is Nothing Then
            Exit Sub
        ElseIf mvarSelectedListItem.Tag.GetType IsNot GetType(Cydalio.Solutions.DataSource) Then
            Exit Sub
        End If

        ButtonOK.Enabled = True

    End Sub

    Private Function SetLocalization(ByVal MyString As String) As String

        If String.IsNullOrEmpty(MyString) Then
            Return String.Empty
        End If

        MyString = Replace(MyString, "@Solution", My.Resources.PowerPanels.ELEMENT_SOLUTION)
        MyString = Replace(MyString, "@Location", My.Resources.PowerPanels.ELEMENT_LOCATION)
        MyString = Replace(MyString, "@Server", My.Resources.PowerPanels.ELEMENT_SERVER)
        MyString = Replace(MyString, "@Database", My.Resources.PowerPanels.ELEMENT_DATABASE)
        MyString = Replace(MyString, "@Cube", My.Resources.PowerPanels.ELEMENT_CUBE)

        Return MyString

    End Function

    ' Shows the tooltip of the data source under the pointer.
    Private Sub lvSelectDataSource_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Leaves the current tooltip unchanged when the pointer is over no row or tooltips are off
        ' or unavailable.
        Dim MyItem As ListViewItem = NodeHitTest(e.X, e.Y, Me.lvSelectDataSource)
        If MyItem Is Nothing OrElse Not Me.ShowToolTips OrElse Me.C1SuperTooltip Is Nothing Then Exit Sub
        Me.C1SuperTooltip.SetToolTip(Me.lvSelectDataSource, CType(MyItem.Tag, Cydalio.Solutions.DataSource).LongTooltip)
    End Sub

    Private Sub lvSelectDataSource_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles lvSelectDataSource.Resize
        Try
            ' Keeps the single column at 95% of the list width, for example 400 pixels wide gives
            ' a 380-pixel column; the Try swallows the error raised when there is no column yet.
            Me.lvSelectDataSource.Columns(0).Width = CInt(Me.lvSelectDataSource.Width * 0.95)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim hotKey As Keys = e.KeyCode

        If hotKey = Keys.Return Then

            ' Enter does nothing unless a valid row has enabled OK, which mirrors the button.
            If ButtonOK.Enabled = False Then Exit Sub

            OnButtonOkClick(Nothing, EventArgs.Empty)

        ElseIf hotKey = Keys.Escape Then

            OnButtonCancelClick(Nothing, EventArgs.Empty)

        ElseIf hotKey = Keys.F1 Then

            OnButtonHelpClick(Nothing, EventArgs.Empty)

        End If

    End Sub
End Class
