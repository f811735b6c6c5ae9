Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports C1.C1Report
Imports C1.Win.C1Report

Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Server
Imports Cydalio.Win.Common
Imports Cydalio.Win.DB
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Olap
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL

Imports Cydalio.Win.Data

Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Connection
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.Editors

Imports Cydalio.Win.Web

Partial Public Class DimOlapReport
    Inherits Win.OLAP.CubeObjectsSource

#Region "******************************* Color *******************************"

    ''' <summary>
    ''' The scheme is derived again on every read from the current windows.
    ''' </summary>
    Public Overrides Property ColorSchema As Constants.ColorSchemaEnum
        Get
            ' The hosting window's scheme takes precedence over any open panel window.
            Dim OpenedForm As Form = Me.ParentForm

            If (OpenedForm IsNot Nothing) Then
                ' GetInterface looks the interface up by full name and returns Nothing when
                ' the form does not implement it, so this branch only runs for IColorSchema
                ' hosts.
                Dim ColorSchemaType As Type = OpenedForm.GetType().GetInterface(GetType(IColorSchema).FullName)

                If (ColorSchemaType IsNot Nothing) AndAlso (ColorSchemaType.IsInterface) Then
                    Return GetColorScheme(CType(OpenedForm, IColorSchema))

                End If
            End If

            Dim OpenedForms As FormCollection = Application.OpenForms

            If (OpenedForms IsNot Nothing) AndAlso (OpenedForms.Count > 0) Then
                ' Forms are scanned in Application.OpenForms order, so the first open
                ' IPowerPanel decides the scheme when several are open.
                For Each OpenedForm In OpenedForms
                    Dim PowerPanelType As Type = OpenedForm.GetType().GetInterface(GetType(IPowerPanel).FullName)

                    If (PowerPanelType IsNot Nothing) AndAlso (PowerPanelType.IsInterface) Then
                        Return GetColorScheme(CType(OpenedForm, IPowerPanel))

                    End If
                Next
            End If

            ' Fallback when neither the host nor any open form supplies a scheme.
            Return Constants.ColorSchemaEnum.Blackish
        End Get

        Set(ByVal value As Constants.ColorSchemaEnum)
        End Set
    End Property

#End Region

    Friend Sub PrepareContextMenuForSegmentationAnalysis(ByRef MyData As Object)
        ' Menu and items are created once and reused on later calls, so handlers and children
        ' attached elsewhere survive repeated opening.
        If (PopupMenu Is Nothing) Then
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
        End If

        If (MenuAddToRows Is Nothing) Then
            MenuAddToRows = New ToolStripMenuItem("Add to Row Area")
        End If

        If (MenuAddToColumns Is Nothing) Then
            MenuAddToColumns = New ToolStripMenuItem("Add to Column Area")
        End If

        If (MenuAddToStartArea Is Nothing) Then
            MenuAddToStartArea = New ToolStripMenuItem("Add to Start Area")
        End If

        If (MenuAddToEndArea Is Nothing) Then
            MenuAddToEndArea = New ToolStripMenuItem("Add to End Area")
        End If

        If (MenuAddToFilter Is Nothing) Then
            MenuAddToFilter = New ToolStripMenuItem("Add to Filter Area")
        End If

        If (MenuAddToMeasureArea Is Nothing) Then
            MenuAddToMeasureArea = New ToolStripMenuItem("Add to Measure Area")
        End If

        ' Every preparation resets these items to disabled with no Tag, so a target from an
        ' earlier menu opening cannot carry over.
        MenuAddToRows.Enabled = False
        MenuAddToStartArea.Enabled = False
        MenuAddToEndArea.Enabled = False
        MenuAddToFilter.Enabled = False
        MenuAddToMeasureArea.Enabled = False

        MenuAddToRows.Tag = Nothing
        MenuAddToStartArea.Tag = Nothing
        MenuAddToEndArea.Tag = Nothing
        MenuAddToFilter.Tag = Nothing
        MenuAddToMeasureArea.Tag = Nothing
    End Sub

    Friend Sub PrepareContextMenuForRankAnalysis(ByRef MyData As Object)
        If (PopupMenu Is Nothing) Then
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
        End If

        If (MenuAddToRows Is Nothing) Then
            MenuAddToRows = New ToolStripMenuItem("Add to Row Area")
        End If

        If (MenuAddToColumns Is Nothing) Then
            MenuAddToColumns = New ToolStripMenuItem("Add to Column Area")
        End If

        If (MenuAddToStartArea Is Nothing) Then
            MenuAddToStartArea = New ToolStripMenuItem("Add to Start Area")
        End If

        If (MenuAddToEndArea Is Nothing) Then
            MenuAddToEndArea = New ToolStripMenuItem("Add to End Area")
        End If

        If (MenuAddToFilter Is Nothing) Then
            MenuAddToFilter = New ToolStripMenuItem("Add to Filter Area")
        End If

        If (MenuAddToMeasureArea Is Nothing) Then
            MenuAddToMeasureArea = New ToolStripMenuItem("Add to Measure Area")
        End If

        MenuAddToRows.Enabled = False
        MenuAddToStartArea.Enabled = False
        MenuAddToEndArea.Enabled = False
        MenuAddToFilter.Enabled = False
        MenuAddToMeasureArea.Enabled = False

        MenuAddToRows.Tag = Nothing
        MenuAddToStartArea.Tag = Nothing
        MenuAddToEndArea.Tag = Nothing
        MenuAddToFilter.Tag = Nothing
        MenuAddToMeasureArea.Tag = Nothing
    End Sub

    Public Overrides Sub PrepareContextMenu(ByVal MyParserBuilder As ParserBuilder, ByRef MyData As Object)
        ' Modes other than the four listed prepare no menu.
        Select Case (ReportMode)
            Case Win.OLAP.OlapReportMode.OlapReport
                PrepareContextMenuForOlapReport(MyParserBuilder, MyData)

            Case Win.OLAP.OlapReportMode.Editor
                PrepareContextMenuForOlapEditor(MyData)

            Case Win.OLAP.OlapReportMode.SegmentationAnalysis
                PrepareContextMenuForSegmentationAnalysis(MyData)

            Case Win.OLAP.OlapReportMode.RankAnalysis
                PrepareContextMenuForRankAnalysis(MyData)

        End Select
    End Sub

    Protected Sub OnMenuCreateInnerSetFunction(ByVal MySender As Object, ByVal e As EventArgs)
        If (MySender Is Nothing) Then
            Return

        End If

        ' Exact type comparison: subclasses of ToolStripMenuItem are rejected as well.
        If (MySender.GetType() IsNot GetType(ToolStripMenuItem)) Then
            Return

        End If

        Dim MyMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)

        If (MyMenuItem Is Nothing) Then
            Return

        End If

        Dim MyFunctionName As String = "Top Count"

        If (String.IsNullOrEmpty(MyMenuItem.Text)) Then
            MyFunctionName = "Top Count"
        End If

        ' The Tag's runtime type selects whether a hierarchy, level or member value is built;
        ' without one there is nothing to apply the function to.
        If (MyMenuItem.Tag Is Nothing) Then
            Return

        End If

        Dim MyParserFunction As ParserFunction = Nothing
        Dim MyValue As CVMember = Nothing

        ' The dialog is modal and disposed by Using; no measures are passed to it.
        Using MyFunctions As New FormFunctions(CType(MyCube, Cube), MyParserBuilder, CType(Nothing, PivotMeasures), MyFunctionName, "", "")
            MyFunctions.ColorSchema = Me.ColorSchema
            MyFunctions.ShowDialog(Me)

            ' Only a valid dialog result is kept; on cancel or an invalid entry MyValue stays
            ' Nothing and no event is raised.
            If (MyFunctions.IsValid) Then
                MyParserFunction = MyFunctions.ParserFunction
            End If

            If (MyParserFunction IsNot Nothing) Then
                ' Exact type match: objects of a derived type match none of the three
                ' branches, leaving MyValue Nothing.
                If (MyMenuItem.Tag.GetType() Is GetType(Hierarchy)) Then
                    Dim MyHierarchy As Hierarchy = CType(MyMenuItem.OwnerItem.Tag, Hierarchy)
                    MyValue = New CVMember(MyHierarchy)
                    MyValue.SetValue(MyParserFunction.ToString())
                    MyValue.SetMemberOption(MemberOption.Label)
                End If

                If (MyMenuItem.Tag.GetType() Is GetType(Level)) Then
                    Dim MyLevel As Level = CType(MyMenuItem.OwnerItem.Tag, Level)
                    MyValue = New CVMember(MyLevel)
                    MyValue.SetValue(MyParserFunction.ToString())
                    MyValue.SetMemberOption(MemberOption.Label)
                End If

                If (MyMenuItem.Tag.GetType() Is GetType(Member)) Then
                    Dim MyMember As Member = CType(MyMenuItem.OwnerItem.Tag, Member)
                    ' The member keeps its own caption while its value becomes the function
                    ' text shown as a label.
                    MyValue = New CVMember(MyMember, MemberOption.None)
                    MyValue.Caption = MyMember.Caption
                    MyValue.SetValue(MyParserFunction.ToString())
                    MyValue.SetMemberOption(MemberOption.Label)
                End If
            End If
        End Using

        ' The owner item identifies the target area; an item under any other owner raises no
        ' event.
        If (MyValue IsNot Nothing) AndAlso (MyMenuItem.OwnerItem IsNot Nothing) Then
            ' Select Case True runs only the first branch whose owner matches.
            Select Case True
                Case MyMenuItem.OwnerItem Is MenuAddToRows
                    Me.OnRaisePropertyChangedEvent(Me, Win.OLAP.CubeObjectsSourceEnum.Row, CType(MyValue, Object))

                Case MyMenuItem.OwnerItem Is MenuAddToColumns
                    Me.OnRaisePropertyChangedEvent(Me, Win.OLAP.CubeObjectsSourceEnum.Column, CType(MyValue, Object))

                Case MyMenuItem.OwnerItem Is MenuAddToEditor
                    Me.OnRaisePropertyChangedEvent(Me, Win.OLAP.CubeObjectsSourceEnum.Editor, CType(MyValue, Object))

                Case MyMenuItem.OwnerItem Is MenuAddToSubcube
                    Me.OnRaisePropertyChangedEvent(Me, Win.OLAP.CubeObjectsSourceEnum.SubCube, CType(MyValue, Object))

            End Select
        End If
    End Sub
End Class
