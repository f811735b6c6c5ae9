' Left out (README): an older DAX editor (PowerDAXEditor is the built one): nothing that builds creates it.
#Region "Imports"

Imports System.DirectoryServices
Imports C1.C1Excel
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Solutions.DAX
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Common
Imports Cydalio.Common.Classes
Imports Cydalio.Solutions.Constants
Imports Cydalio.Win.Controls.CSharp.Dialogs
Imports Cydalio.Win.Connection

#End Region

Partial Public Class DAXReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IDAXTableEvents
    Implements ISuperToolTip
    Implements IStatusBar
    Implements IColorSchema
    Implements IImageList

#Region "Class Variables"

#End Region

#Region "Pivot"

    ''' <summary>
    ''' Turns a dragged or selected metadata object into tuple text and passes that text on to
    ''' AddPivotItem. The object's exact runtime type picks the branch, so a subclass of a listed
    ''' type matches none of them and nothing is added. A Nothing argument also adds nothing.
    ''' </summary>
    Friend Sub AddPivotItem(ByRef MyDataObject As Object)
        Dim MyHierarchy As Hierarchy
        Dim MyParserObjects As ParserObjects
        Dim MyTuple As String
        Dim MyData As ParserObject
        Dim MyHierarchyTrans As Hierarchy
        Dim MyDataTrans As ParserObjects
        Dim MyTupleTrans As String
        Dim MyDataTransObj As ParserObject
        Dim MyFilterOption As FilterOptionEnum
        Dim MyLevel As Level
        Dim MyParserLevel As ParserLevel
        Dim MyMember As CVMember
        Dim MySearchConditions As SearchConditions

        If MyDataObject Is Nothing Then
            Exit Sub
        End If

        ' Select Case True runs the first Case whose comparison is True. The comparisons use
        ' GetType() Is, which tests for exact type equality, so the order of the cases matters
        ' only if two of them could name the same type.
        Select Case True

            Case MyDataObject.GetType() Is GetType(Hierarchy)

                MyHierarchy = DirectCast(MyDataObject, Hierarchy)
                MyParserObjects = New ParserObjects

                ' For a hierarchy with levels, the user chooses the axis items in the design
                ' dialog. If the dialog is cancelled, MyParserObjects stays an empty collection,
                ' and the Count check below then ends the method without adding anything.
                If MyHierarchy.HasLevels Then

                    Using MyDialogDesign As New DialogDesignHierarchy(Me, MyHierarchy, , ImageList, ColorSchema, Me)

                        With MyDialogDesign

                            .InitDialog(Nothing)
                            .ShowDialog()

                            If .DialogOk Then
                                MyParserObjects = .AxisItems
                            End If

                        End With

                    End Using

                Else
                    ' A hierarchy without levels skips the dialog and is added whole, as a single
                    ' parser object.
                    MyParserObjects.Add(New ParserObject(MyHierarchy))
                End If

                ' AxisItems comes from the dialog and may be Nothing, so it is checked before
                ' Count is read.
                If MyParserObjects Is Nothing Then
                    Exit Sub
                End If

                If MyParserObjects.Count <= 0 Then
                    Exit Sub
                End If

                MyTuple = String.Empty

                ' Joins the formatted items with commas. For example, items formatted as A and B
                ' give "A,B". Nothing entries are skipped, but an entry whose Item is Nothing
                ' abandons the whole add, even if earlier items were already joined.
                For Each MyData In MyParserObjects

                    If Not MyData Is Nothing Then

                        If MyData.Item Is Nothing Then
                            Exit Sub
                        End If

                        ' The comma goes in only once the text is non-empty, so the first item has
                        ' no leading separator.
                        If Not String.IsNullOrEmpty(MyTuple) Then
                            MyTuple = MyTuple & ","
                        End If

                        MyTuple = MyTuple & Filter.FormatTuple(MyData)

                    End If

                Next

                AddPivotItem(MyTuple)

            Case MyDataObject.GetType() Is GetType(Level)

                AddPivotItem(Filter.FormatTuple(DirectCast(MyDataObject, Level)))

            Case MyDataObject.GetType() Is GetType(Member)

                AddPivotItem(Filter.FormatTuple(DirectCast(MyDataObject, Member)))

            Case MyDataObject.GetType() Is GetType(Measure)

                AddPivotItem(Filter.FormatTuple(DirectCast(MyDataObject, Measure)))

            Case MyDataObject.GetType() Is GetType(CVMember)

                AddPivotItem(Filter.FormatTuple(DirectCast(MyDataObject, CVMember)))

            Case MyDataObject.GetType() Is GetType(CVRangeMember)

                AddPivotItem(Filter.FormatTuple(DirectCast(MyDataObject, CVRangeMember)))

            Case MyDataObject.GetType() Is GetType(CVTimeMember)

                AddPivotItem(Filter.FormatTuple(DirectCast(MyDataObject, CVTimeMember)))

            Case MyDataObject.GetType() Is GetType(ParserHierarchy)

                ' A ParserHierarchy is unwrapped to its Hierarchy. Unlike the plain Hierarchy
                ' branch, it always opens the design dialog and does not check HasLevels.
                MyHierarchyTrans = DirectCast(MyDataObject, ParserHierarchy).Hierarchy

                If MyHierarchyTrans Is Nothing Then
                    Exit Sub
                End If

                MyDataTrans = New ParserObjects

                Using MyDialogDesignHierarchy As New DialogDesignHierarchy(Me, MyHierarchyTrans, , ImageList, ColorSchema, Me)

                    With MyDialogDesignHierarchy

                        .InitDialog(Nothing)
                        .ShowDialog()

                        If .DialogOk Then
                            MyDataTrans = .AxisItems
                        End If

                    End With

                End Using

                If MyDataTrans Is Nothing Then
                    Exit Sub
                End If

                If MyDataTrans.Count <= 0 Then
                    Exit Sub
                End If

                If MyDataTrans Is Nothing Then
                    Exit Sub
                End If

                If MyDataTrans.Count <= 0 Then
                    Exit Sub
                End If

                ' Builds the comma-joined tuple text in the same way as the Hierarchy branch
                ' above, with the same rule that an entry without an Item aborts the add.
                MyTupleTrans = String.Empty

                For Each MyDataTransObj In MyDataTrans

                    If Not MyDataTransObj Is Nothing Then

                        If MyDataTransObj.Item Is Nothing Then
                            Exit Sub
                        End If

                        If Not String.IsNullOrEmpty(MyTupleTrans) Then
                            MyTupleTrans = MyTupleTrans & ","
                        End If

                        MyTupleTrans = MyTupleTrans & Filter.FormatTuple(MyDataTransObj)

                    End If

                Next

                AddPivotItem(MyTupleTrans)

            Case MyDataObject.GetType() Is GetType(ParserLevel)

                MyParserLevel = DirectCast(MyDataObject, ParserLevel)

                If MyParserLevel Is Nothing Then
                    Exit Sub
                End If

                If MyParserLevel.Level Is Nothing Then
                    Exit Sub
                End If

                MyLevel = MyParserLevel.Level
                ' FilterOption starts at None, so a cancelled search dialog matches no case in the
                ' Select below and nothing is added.
                MyFilterOption = FilterOptionEnum.None

                Using MyDialogSearchMembersComplex As New DialogSearchMembersComplex(MyLevel, ColorSchema, False)

                    With MyDialogSearchMembersComplex

                        .ShowDialog(Me)

                        If .DialogOk Then
                            MyFilterOption = .FilterOption
                        End If

                        Select Case MyFilterOption
                            ' FilterLevels adds the entire level as a tuple, without any member
                            ' conditions.
                            Case FilterOptionEnum.FilterLevels
                                AddPivotItem(Filter.FormatTuple(MyLevel))
                            Case FilterOptionEnum.FilterMembersHierarchy, FilterOptionEnum.FilterMembersLevel, FilterOptionEnum.FilterMembersParent

                                ' Each member-filter option builds a CVMember on the level that
                                ' carries the dialog's search conditions. If the conditions are
                                ' Nothing or empty, MyMember stays Nothing and nothing is added.
                                MySearchConditions = .Conditions
                                MyMember = Nothing

                                'Cancel requested ?
                                If Not MySearchConditions Is Nothing Then
                                    If MySearchConditions.Count > 0 Then
                                        MyMember = New CVMember(MyLevel)
                                        MyMember.SearchConditions = MySearchConditions
                                    End If
                                End If

                                If Not MyMember Is Nothing Then
                                    AddPivotItem(Filter.FormatTuple(MyMember))
                                End If

                        End Select

                    End With

                End Using

            ' The remaining types need no dialog and are formatted directly into tuple text.
            Case MyDataObject.GetType() Is GetType(CalculatedMember)

                AddPivotItem(Filter.FormatTuple(DirectCast(MyDataObject, CalculatedMember)))

            Case MyDataObject.GetType() Is GetType(CalculatedSet)

                AddPivotItem(Filter.FormatTuple(DirectCast(MyDataObject, CalculatedSet)))

            Case MyDataObject.GetType() Is GetType(LevelProperty)

                AddPivotItem(Filter.FormatTuple(DirectCast(MyDataObject, LevelProperty)))

        End Select

    End Sub

#End Region

#Region "Form Events"

    Private Sub MenuExecute_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Trim makes a query made only of whitespace count as empty, so no execution is attempted
        ' for it.
        If String.IsNullOrEmpty(Trim(mvarDAXReportEditor.GetMdx)) Then
            Exit Sub
        End If

        ' The query runs only when a DAXTable is present. Otherwise the click does nothing.
        If Not (DAXTable Is Nothing) Then
            DAXTable.ExecuteQuery(mvarDAXReportEditor.GetMdx)
        End If
    End Sub

    ''' <summary>
    ''' Checks the query text in the same way as MenuExecute_Click. With an empty query the form
    ''' stays open, and mvarDialogOk keeps its previous value.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal MySender As Object, ByVal e As EventArgs)
        If String.IsNullOrEmpty(Trim(mvarDAXReportEditor.GetMdx)) Then
            MessageBox.Show("MDX cannot be empty.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            ' The flag is set before Close, so code that reads it after the form closes sees the
            ' accepted state.
            mvarDialogOk = True
        End If

        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal MySender As Object, ByVal e As EventArgs)
        ' Clearing the flag makes a cancelled close read as not accepted, even if OK was pressed
        ' before.
        mvarDialogOk = False
        Me.Close()
    End Sub

#End Region

#Region "ISuperToolTip"

    ''' <summary>
    ''' Delegates to mvarSuperToolTip, so the tooltip component is owned there and not by this form.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Common.ISuperToolTip.C1SuperTooltip
        Get
            Return mvarSuperToolTip.C1SuperTooltip
        End Get
    End Property

    ''' <summary>
    ''' The getter reports the setting held by mvarSuperToolTip. Values assigned through the setter
    ''' are discarded.
    ''' </summary>
    Public Property ShowToolTips As Boolean Implements Common.ISuperToolTip.ShowToolTips
        Get
            Return mvarSuperToolTip.ShowToolTips
        End Get
        Set(value As Boolean)
            'Not used here !
        End Set
    End Property

    ''' <summary>
    ''' Passes through the license level held by mvarSuperToolTip.
    ''' </summary>
    Public ReadOnly Property License As Common.Constants.LicenseEnum
        Get
            Return mvarSuperToolTip.License
        End Get
    End Property


#End Region

#Region "IStatusBar"

    ''' <summary>
    ''' The progress bar reaches 50 only when MySetProgressBar is True and MyText is non-empty.
    ''' Otherwise it is reset to 0. For example, SetPanelProgress("Loading") gives 50,
    ''' SetPanelProgress() gives 0, and SetPanelProgress("Loading", False) gives 0.
    ''' </summary>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
        StatusText.Text = MyText

        If MySetProgressBar Then
            If StatusText.Text = "" Then
                ProgressBar1.Value = 0
            Else
                ProgressBar1.Value = 50
            End If
        Else
            ProgressBar1.Value = 0
        End If

        ' Refresh repaints the status bar right away, so the text and progress show even while the
        ' UI thread stays busy.
        C1StatusBar1.Refresh()

    End Sub

#End Region

End Class
