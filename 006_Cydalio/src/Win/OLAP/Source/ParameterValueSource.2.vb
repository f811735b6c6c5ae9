' Provides a user control for editing a parameter substitution list in a three-column grid: a
' fixed row-number column, a displayed value and a substitution value. The constructor builds an
' empty grid that holds only its header row. The add and delete buttons then grow or shrink the
' grid, keep column 0 numbered from 1, and call ResetSubstitutionList after each change. The list
' and the substitution query objects are created on first access and kept in fields shared across
' the class.
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP.Source
Partial Public Class ParameterValueSource
    Inherits System.Windows.Forms.UserControl


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mvarFirstPass = True
        InitSubstitutionGrid()

        mvarFirstPass = True

        ' Add any initialization after the InitializeComponent() call.
        Me.C1FlexGrid1.Visible = False
        Me.C1FlexGrid1.Height = 0
    End Sub

    Public Property Query() As IQuery
        Get
            Return mvarQuery
        End Get
        Set(ByVal Value As IQuery)
            mvarQuery = Value
        End Set
    End Property

    ''' <summary>
    ''' Created lazily, so callers never get Nothing. It shares the mvarList field with
    ''' PivotParameterSubstitutionList, so both properties return the same instance.
    ''' </summary>
    Public ReadOnly Property List() As PivotParameterSubstitutionList
        Get
            If mvarList Is Nothing Then mvarList = New PivotParameterSubstitutionList
            Return mvarList
        End Get
    End Property

    Public ReadOnly Property ParamQuery() As PivotParameterSubstitutionQuery
        Get
            If mvarParamQuery Is Nothing Then mvarParamQuery = New PivotParameterSubstitutionQuery
            Return mvarParamQuery
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the grid from scratch. Rows, columns, data and styles are all zeroed and cleared
    ''' first so nothing stale survives, and then one fixed header row and one fixed numbering
    ''' column are set up. Delete starts disabled because there are no data rows yet.
    ''' </summary>
    Private Sub InitSubstitutionGrid()
        Dim MyGrid As C1.Win.C1FlexGrid.C1FlexGrid
        Dim MyFixedColumnStyle As C1.Win.C1FlexGrid.CellStyle
        Dim MyFixedRowStyle As C1.Win.C1FlexGrid.CellStyle

        Me.ButtonAddListItem.Enabled = True
        Me.ButtonDeleteListItem.Enabled = False

        ' Header text is centred and numbering-column text left-aligned, both on a dark
        ' background.
        MyFixedRowStyle = Me.C1FlexSubstitutionList.Styles("FixedRow")

        MyFixedRowStyle.Font = New Font(Me.C1FlexSubstitutionList.Font, FontStyle.Regular)
        MyFixedRowStyle.BackColor = SystemColors.ControlDarkDark
        MyFixedRowStyle.ForeColor = Color.Black
        MyFixedRowStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        MyFixedColumnStyle = Me.C1FlexSubstitutionList.Styles("FixedCol")

        MyFixedColumnStyle.Font = New Font(Me.C1FlexSubstitutionList.Font, FontStyle.Regular)
        MyFixedColumnStyle.BackColor = SystemColors.ControlDarkDark
        MyFixedColumnStyle.ForeColor = Color.Black
        MyFixedColumnStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

        MyGrid = C1FlexSubstitutionList

        With MyGrid

            .BeginUpdate()

            .Rows.Count = 0
            .Rows.Fixed = 0
            .Cols.Count = 0
            .Cols.Fixed = 0
            .Clear()

            .Styles.Clear()
            .Styles.Fixed.BackColor = SystemColors.ControlDarkDark

            .Rows.Count = 1
            .Cols.Count = 3
            .Rows.Fixed = 1
            .Cols.Fixed = 1

            .Cols(0).Width = 30
            .Cols(1).Width = 200
            .Cols(2).Width = 200

            .Rows(0).Style = MyFixedRowStyle
            .Cols(0).Style = MyFixedColumnStyle

            MyGrid(0, 0) = "No."
            MyGrid(0, 1) = "Displayed value"
            MyGrid(0, 2) = "Substitution value"

            .EndUpdate()

        End With

        MyGrid = Nothing

    End Sub

    ''' <summary>
    ''' Appends one row at the end and writes its index into column 0. With only the header present,
    ''' the first added row gets 1, so the numbers match visible positions.
    ''' </summary>
    Private Sub OnButtonAddListItem(ByVal MySender As System.Object, ByVal e As EventArgs) Handles ButtonAddListItem.Click
        Dim MyGrid As C1.Win.C1FlexGrid.C1FlexGrid

        MyGrid = C1FlexSubstitutionList
        With MyGrid
            .BeginUpdate()
            .Rows.Count = .Rows.Count + 1
            .SetData(.Rows.Count - 1, 0, .Rows.Count - 1)
            .EndUpdate()
        End With

        MyGrid = Nothing

        ResetSubstitutionList()

    End Sub
    Private Sub OnButtonDeleteListItem(ByVal MySender As System.Object, ByVal e As EventArgs) Handles ButtonDeleteListItem.Click
        Dim MyGrid As C1.Win.C1FlexGrid.C1FlexGrid
        Dim MyLast As Integer
        Dim MyRow As Integer
        Dim MyDataAvailable As Boolean

        MyGrid = C1FlexSubstitutionList

        With MyGrid

            ' Row is the cursor row; a value of 0 or less means the header or no selection, so
            ' nothing is removed, but renumbering below still runs.
            MyDataAvailable = .Row > 0

            If MyDataAvailable Then

                ' Delete line of current selection
                .RemoveItem(.Row)
                .Refresh()

                ' After removal the cursor may land on another data row; if so, it is moved to
                ' column 1 so the displayed value is selected.
                MyDataAvailable = .Row > 0

                If MyDataAvailable Then
                    .Col = 1
                    .ColSel = 1
                End If

            End If

            ' Renumber the remaining lines
            MyLast = .Rows.Count - 1
            For MyRow = 1 To MyLast
                .SetData(MyRow, 0, CStr(MyRow))
            Next

        End With

        ResetSubstitutionList()

        MyGrid = Nothing

    End Sub

    ''' <summary>
    ''' Uses the same lazy creation and the same field as List.
    ''' </summary>
    Public ReadOnly Property PivotParameterSubstitutionList() As PivotParameterSubstitutionList
        Get
            If mvarList Is Nothing Then
                mvarList = New PivotParameterSubstitutionList
            End If
            Return mvarList
        End Get
    End Property

End Class

End Namespace
