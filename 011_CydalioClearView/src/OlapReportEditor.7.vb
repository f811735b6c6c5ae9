' Left out (README): an older MDX editor (PowerMDXEditor is the built one): nothing that builds creates it.
#Region "Imports"
Imports Cydalio.Win.Connection
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Common.Win32
Imports Cydalio.Common.Data
Imports Cydalio.Common.Constants
Imports Cydalio.Win.SQL
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Properties
Imports C1.Win.C1Excel
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1SuperTooltip
#End Region

Partial Public Class OlapReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.ISuperToolTip
    Implements IStatusBar
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

#Region "Client Events"

    ''' <summary>
    ''' Turns an OLAP object, chosen from the metadata tree or pivot events, into MDX text inserted
    ''' into the editor, sometimes after asking the user through a dialog. The menu runs the
    ''' editor's current MDX against Cube. The OK button parses the text into a PivotData and
    ''' accepts it only when it has column and row axes, recording the result in mvarDialogOk before
    ''' closing. The tooltip and image-list members pass through to TooltipHelper, which also
    ''' supplies the 32-pixel images for the hierarchy dialog.
    ''' </summary>
    Friend Sub AddPivotItem(ByRef MyDataObject As Object)
        If MyDataObject Is Nothing Then
            Return
        End If
        ' Each case compares the exact runtime type, so a subclass of a listed type matches no
        ' case. The first true case wins, and an unlisted type inserts nothing.
        Select Case True
            Case MyDataObject.GetType() Is GetType(Hierarchy)
                Dim MyHierarchy As Hierarchy = CType(MyDataObject, Hierarchy)
                '-- Add all its properties
                Dim MyProperties As Cydalio.OlapParser.ParserObjects = New Cydalio.OlapParser.ParserObjects
                ' A hierarchy with properties lets the user pick them in a dialog. If the user
                ' cancels, MyProperties stays the empty collection created above, so nothing is
                ' inserted.
                If MyHierarchy.HasProperties Then
                    Using MySelectList As New DialogDesignHierarchy(Me, MyHierarchy, Nothing, ImageList32, Me.ColorSchema, Me)
                        MySelectList.ShowDialog()
                        If MySelectList.SelectedOk Then
                            MyProperties = MySelectList.Properties
                        End If
                    End Using
                Else
                    ' Without properties, the hierarchy itself becomes the single item, so its own
                    ' unique name is inserted.
                    MyProperties.Add(New ParserObject(MyHierarchy))
                End If
                If MyProperties IsNot Nothing AndAlso MyProperties.Count > 0 Then
                    Dim MyText As String = String.Empty
                    ' Nothing items are skipped. Selected items A and B give the text "A,B".
                    For Each MyItem As ParserObject In MyProperties
                        If MyItem IsNot Nothing Then
                            If MyItem.DataObject Is Nothing Then
                                ' An item without a data object ends the whole method, so none of
                                ' the text built so far is inserted.
                                Return
                            End If
                            If Not IsEmptyString(MyText) Then
                                MyText &= ","
                            End If
                            MyText &= MyItem.UniqueName
                        End If
                    Next
                    InsertMdxText(MyText)
                End If
            Case MyDataObject.GetType() Is GetType(Level)
                InsertMdxText(CType(MyDataObject, Level).UniqueName)
            Case MyDataObject.GetType() Is GetType(Member)
                InsertMdxText(CType(MyDataObject, Member).UniqueName)
            Case MyDataObject.GetType() Is GetType(Measure)
                InsertMdxText(CType(MyDataObject, Measure).UniqueName)
            Case MyDataObject.GetType() Is GetType(CVMember)
                ' A CVMember is inserted through LevelMember applied to its expression rather than
                ' by a unique name.
                InsertMdxText(LevelMember(CType(MyDataObject, CVMember).Expression))
            Case MyDataObject.GetType() Is GetType(CVRangeMember)
                InsertMdxText(CType(MyDataObject, CVRangeMember).RangeExpression)
            Case MyDataObject.GetType() Is GetType(CVTimeMember)
                InsertMdxText(CType(MyDataObject, CVTimeMember).TimeExpression)
            Case MyDataObject.GetType() Is GetType(ParserHierarchy)
                ' Unlike a plain Hierarchy, a parser hierarchy always opens the property dialog,
                ' whether or not it has properties. A LevelParser that is Nothing skips the case.
                Dim MyHierarchy As Hierarchy = CType(CType(MyDataObject, ParserHierarchy).HierarchyParser, Hierarchy)
                If MyHierarchy IsNot Nothing Then
                    Dim MyProperties As Cydalio.OlapParser.ParserObjects = New Cydalio.OlapParser.ParserObjects
                    Using MySelectList As New DialogDesignHierarchy(Me, MyHierarchy, Nothing, ImageList32, Me.ColorSchema, Me)
                        MySelectList.ShowDialog()
                        If MySelectList.SelectedOk Then
                            MyProperties = MySelectList.Properties
                        End If
                    End Using
                    If MyProperties IsNot Nothing AndAlso MyProperties.Count > 0 Then
                        Dim MyText As String = String.Empty
                        For Each MyItem As ParserObject In MyProperties
                            If MyItem IsNot Nothing Then
                                If MyItem.DataObject Is Nothing Then
                                    Return
                                End If
                                If Not IsEmptyString(MyText) Then
                                    MyText &= ","
                                End If
                                MyText &= MyItem.UniqueName
                            End If
                        Next
                        InsertMdxText(MyText)
                    End If
                End If
            Case MyDataObject.GetType() Is GetType(ParserLevel)
                Dim MyObject As ParserLevel
                ' This starts as pdNotSelected, so a cancelled dialog matches no case below and
                ' inserts nothing.
                Dim MySelectedFilterOption As FilterOptionEnum = FilterOptionEnum.pdNotSelected
                MyObject = CType(MyDataObject, ParserLevel)
                Dim MyLevel As Level
                If MyObject IsNot Nothing Then
                    If MyObject.LevelParser IsNot Nothing Then
                        MyLevel = CType(MyObject.LevelParser, Level)
                        Using MyDialog As New DialogSearchMembersComplex(MyLevel, Me.ColorSchema, False)
                            MyDialog.ShowDialog(Me)
                            If MyDialog.SelectedOk Then
                                MySelectedFilterOption = MyDialog.FilterOption
                            End If
                            ' The choice is read inside the Using block because the Conditions of
                            ' the dialog are still needed before it is disposed.
                            Select Case MySelectedFilterOption
                                Case FilterOptionEnum.pdAllMembers
                                    InsertMdxText(MyLevel.UniqueName)
                                ' Top, bottom and distinct filters become a CVMember over the
                                ' level carrying the dialog's conditions. With no conditions, no
                                ' member is built and nothing is inserted.
                                Case FilterOptionEnum.pdTopMembers, FilterOptionEnum.pdBottomMembers, FilterOptionEnum.pdDistinct
                                    Dim MyConditions As SearchConditions = MyDialog.Conditions
                                    Dim MyMember As CVMember = Nothing
                                    If MyConditions IsNot Nothing AndAlso MyConditions.Count > 0 Then
                                        MyMember = New CVMember(MyLevel)
                                        MyMember.Conditions = MyConditions
                                    End If
                                    If MyMember IsNot Nothing Then
                                        InsertMdxText(MyMember.Expression)
                                    End If
                            End Select
                        End Using
                    End If
                End If
            Case MyDataObject.GetType() Is GetType(CalculatedMember)
                InsertMdxText(CType(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember).UniqueName)
            Case MyDataObject.GetType() Is GetType(CalculatedSet)
                InsertMdxText(CType(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet).UniqueName)
            Case MyDataObject.GetType() Is GetType(LevelProperty)
                InsertMdxText(CType(MyDataObject, LevelProperty).UniqueName)
            Case MyDataObject.GetType() Is GetType(NamedSet)
                InsertMdxText(CType(MyDataObject, NamedSet).UniqueName)
            Case MyDataObject.GetType() Is GetType(String)
                ' A string is inserted as it stands, with no checking.
                InsertMdxText(CStr(MyDataObject))
        End Select
    End Sub

#End Region

#Region "Menu"

    ''' <summary>
    ''' Runs the query only when the text is not blank and a cube is set. A text of spaces is
    ''' ignored, but untrimmed text is what gets submitted.
    ''' </summary>
    Private Sub MenuExecute_Click(sender As Object, e As System.EventArgs)
        '-- execute query
        If Not IsEmptyString(Trim(txtMDX.Text)) AndAlso Cube IsNot Nothing Then
            Cube.SubmitQuery(txtMDX.Text, True)
        End If
    End Sub

#End Region

#Region "Dialog Events"

    ''' <summary>
    ''' Validates the MDX before closing as accepted. Empty or unparseable text shows a message and
    ''' leaves the form open for editing.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyResult As Boolean
        If IsEmptyString(Trim(txtMDX.Text)) Then
            MessageBox.Show("MDX cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' The text is parsed against the current Cube without being run, only so that its axes can
        ' be inspected.
        Dim MyPivotData As New Cydalio.Olap.Data.PivotData(Cube, txtMDX.Text, False)
        MyResult = False
        ' Each step keeps the result false once it is false. A query with a column axis but an
        ' empty row axis is rejected.
        MyResult = MyPivotData.Axes.Count > 0
        MyResult = MyResult AndAlso Not IsEmptyString(MyPivotData.ColumnAxis)
        MyResult = MyResult AndAlso Not IsEmptyString(MyPivotData.RowAxis)
        If MyResult Then
            ' mvarDialogOk is set only on this path, so a caller reading it after the form closes
            ' knows the MDX passed the axis check.
            mvarDialogOk = True
        Else
            MessageBox.Show("MDX is not correct.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Me.Close()
    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' Cancel always clears the flag, even if an earlier OK had set it, so closing this way
        ' reports no result.
        mvarDialogOk = False
        Me.Close()
    End Sub

    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub


#End Region

#Region "ISuperToolTip Interface"

    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            ' The tooltip component belongs to TooltipHelper, so this form shares it instead of
            ' creating its own.
            Return TooltipHelper.C1SuperTooltip
        End Get
    End Property

    Public Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            ' Whether tooltips show is decided by TooltipHelper. Assigning this property leaves
            ' the value returned by the getter unchanged.
            Return TooltipHelper.ShowToolTips
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public ReadOnly Property License() As LicenseEnum
        Get
            ' The license level is read from TooltipHelper at each access.
            Return TooltipHelper.License
        End Get
    End Property

#End Region

#Region "Common Exports"

    Public ReadOnly Property ImageList32() As System.Windows.Forms.ImageList Implements IImageList.ImageList32
        Get
            ' The same list is passed to DialogDesignHierarchy in AddPivotItem, so its images
            ' match those of the helper.
            Return TooltipHelper.ImageList32
        End Get
    End Property

#End Region

End Class
