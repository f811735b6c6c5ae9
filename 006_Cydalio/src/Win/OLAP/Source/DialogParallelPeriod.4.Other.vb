' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Data
Imports Cydalio.Common.Constants
Imports ODM = Cydalio.Connectors.Olap
Imports ODA = Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls
Imports CGM = Cydalio.Common.General
Imports CG = Cydalio.Common.Constants.Global_Renamed
Imports CRS = Cydalio.Win.OLAP.Resources

Namespace Win.OLAP.Source
Partial Public Class DialogParallelPeriod

' Moved out of DialogParallelPeriod.4.vb: the time-member and range-member constructors as written for another designer of the dialog
' (mtxtCurrent, mtxtPrior, mchkPTD, mcmdOK, cmdPTD, SetToolTips/SetColorSchema) and another member model (OlapMember, PeriodsToDate, ParallelPeriodName,
' IsPeriodToDate); DialogParallelPeriod.Gaps.vb writes both constructors plainly over the model CVTimeMember/CVRangeMember hold.

    Public Sub New(ByRef MyMember As ODM.CVTimeMember, ByVal myColorSchema As Common.Constants.ColorSchemaEnum)
        ' Sets the dialog up for a time member: defaults first, then the member's names and
        ' periods-to-date level, then InitialiseControls with the parallel periods and level list,
        ' which are complete only just before that last call.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        'Add any initialization after the InitializeComponent() call

        AddHandler Me.KeyDown, New KeyEventHandler(AddressOf OnFormKeyDown)

        CustomiseResourceStrings()

        mvarLevelNames = ""
        mvarNumbers = ""
        ' Both options are offered and Single is the default until the member's own default option
        ' says otherwise below.
        mvarOptions = "Single|Aggregate"
        mvarDefaultAction = ODA.ParallelPeriodOption.[Single]
        mvarIsPTDDefined = False

        SetToolTips()

        ' A failure to load a button image is ignored; the images after the failing one stay unset
        ' and the rest of the dialog still runs.
        Try
            mcmdOK.Image = My.Resources.OK
            mcmdCancel.Image = My.Resources.Cancel
            cmdPTD.Image = My.Resources.PeriodToDate
        Catch ex As Exception
        End Try

        ' mvarLevel starts as the member's own level and is replaced below by the periods-to-date
        ' level when one exists.
        mvarMember = MyMember.OlapMember
        mvarRangeMember = Nothing
        mvarLevel = mvarMember.Level

        mtxtCurrent.Text = mvarMember.Name
        mtxtPrior.Text = MyMember.ParallelPeriodName

        SetColorSchema(myColorSchema)

        mvarIsPTDDefined = MyMember.PeriodsToDate.Count > 0
        mvarPTDLevel = Nothing

        ' With a periods-to-date level, the offered prior-period name is rebuilt from the member
        ' and level names: member Q1 with level Year gives PP_Q1_YearTD in place of
        ' ParallelPeriodName.
        If mvarIsPTDDefined Then
            mvarPTDLevel = MyMember.PeriodsToDate(0).OlapLevel
            If mvarPTDLevel IsNot Nothing Then
                mtxtPrior.Text = "PP_" & mvarMember.Name & "_" & mvarPTDLevel.Name & "TD"
            End If
        End If

        mvarLevelNames = ""

        ' An Aggregate default narrows the choices to Aggregate alone; any other default keeps
        ' both options, with Single.
        If MyMember.DefaultParallelPeriodOption = ODA.ParallelPeriodOption.Aggregate Then
            mvarDefaultAction = ODA.ParallelPeriodOption.Aggregate
            mvarOptions = "Aggregate"
        End If

        Try
            If MyMember.PeriodsToDate IsNot Nothing AndAlso MyMember.PeriodsToDate.Count > 0 Then
                Dim PTD As ODM.CVPeriodsToDate = MyMember.PeriodsToDate(0)
                Dim Mylevel As ODM.Level = PTD.OlapLevel
                mvarLevel = Mylevel

                ' Joins the hierarchy's level names with | from the top down to and including the
                ' first level named like the periods-to-date level: levels Year, Quarter, Month
                ' with level Quarter give Year|Quarter, and with no match every level is listed.
                ' An error here is ignored and keeps the part already built.
                If mvarLevel.Hierarchy IsNot Nothing AndAlso mvarLevel.Hierarchy.Levels IsNot Nothing AndAlso mvarLevel.Hierarchy.Levels.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To mvarLevel.Hierarchy.Levels.Count - 1
                        If (Not String.IsNullOrEmpty(mvarLevelNames)) Then mvarLevelNames &= "|"
                        mvarLevelNames &= mvarLevel.Hierarchy.Levels(i).Name
                        If mvarLevel.Hierarchy.Levels(i).Name = mvarLevel.Name Then Exit For
                    Next i
                End If
            End If
        Catch ex As Exception
        End Try

        InitialiseControls(MyMember.ParallelPeriods, mvarLevelNames)

    End Sub
    ''' <summary>
    ''' Sets the dialog up for a range member: no member and no level lookup, periods to date always
    ''' counts as defined with its check box enabled and checked as IsPeriodToDate says, and
    ''' InitialiseControls gets an empty level list.
    ''' </summary>
    Public Sub New(ByRef MyRangeMember As ODM.CVRangeMember, ByVal myColorSchema As Common.Constants.ColorSchemaEnum)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        AddHandler Me.KeyDown, New KeyEventHandler(AddressOf OnFormKeyDown)

        CustomiseResourceStrings()

        mvarLevelNames = ""
        mvarNumbers = ""
        mvarOptions = "Single|Aggregate"
        mvarDefaultAction = ODA.ParallelPeriodOption.[Single]
        mvarIsPTDDefined = False

        SetToolTips()

        Try
            mcmdOK.Image = My.Resources.OK
            mcmdCancel.Image = My.Resources.Cancel
            cmdPTD.Image = My.Resources.PeriodToDate
        Catch ex As Exception
        End Try

        mvarMember = Nothing
        mvarRangeMember = MyRangeMember
        mvarLevel = mvarRangeMember.Level

        SetColorSchema(myColorSchema)

        mtxtCurrent.Text = mvarRangeMember.Name
        mtxtPrior.Text = MyRangeMember.ParallelPeriodName

        mvarIsPTDDefined = True
        mchkPTD.Enabled = True

        SetColorSchema(myColorSchema)

        If MyRangeMember.DefaultParallelPeriodOption = ODA.ParallelPeriodOption.Aggregate Then
            mvarDefaultAction = ODA.ParallelPeriodOption.Aggregate
            mvarOptions = "Aggregate"
        End If

        mchkPTD.Checked = MyRangeMember.IsPeriodToDate

        InitialiseControls(MyRangeMember.ParallelPeriods, "")

    End Sub
End Class
End Namespace
