' Left out (README): members written for another design of the form (controls, history and pivot objects its designer does not hold), moved line for line from PowerMDXDesigner.2.vb; the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.

Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL

Partial Public Class PowerMDXDesigner

    ''' <summary>
    ''' Two constructors set up the designer form, one from a data source and one from a saved pivot
    ''' query. Each runs InitializeComponent, stores the caller and its color schema, casts the data
    ''' source's connector to a Cube and builds a parser builder over that cube. When the history is
    ''' at index 0 and a pivot table exists, each stores a first history entry holding the
    ''' serialised pivot table and the data source. Only the data source constructor connects the
    ''' smart header's header, busy and error clicks to the handlers below, which cancel a panel's
    ''' running query or show its stored error.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyDataSource As DataSource)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mvarCaller = MyCaller
        ' The color schema is read from the caller's settings, so MyCaller and its Settings must
        ' already exist when the form is built.
        Me.ColorSchema = Me.mvarCaller.Settings.ColorSchema
        ' KeyPreview lets the form receive key events before the focused control does.
        Me.KeyPreview = True
        mvarDataSource = MyDataSource
        ' DirectCast throws InvalidCastException when the connector is not a Cube, so this
        ' constructor accepts only OLAP cube data sources.
        mvarCube = DirectCast(MyDataSource.Connector, Cube)
        mvarParserBuilder = New ParserBuilder(mvarCube)

        ' Both conditions must hold, so no entry is written when the history has already moved
        ' past index 0.
        If History.CurrentIndex = 0 AndAlso Me.PivotTable IsNot Nothing Then
            Dim OllapHistory As New PivotHistory
            OllapHistory.PivotTable = Me.PivotTable.GetSerialisedObject(False)
            OllapHistory.DataSource = Me.mvarDataSource
            History.SetHistory(OllapHistory)
            mvarCurrentHistoryIndex = History.CurrentIndex
        End If

        AddHandler Me.SmartHeader.SuperHeaderHeaderClick, AddressOf OnSmartPanelHeaderClick
        AddHandler Me.SmartHeader.SuperHeaderBusyClick, AddressOf OnSmartPanelBusyClick
        AddHandler Me.SmartHeader.SuperHeaderErrorClick, AddressOf OnSmartPanelErrorClick

        ' mvarFirstPass is cleared and six ribbon groups are hidden before SetStatusBarMenus runs
        ' last.
        mvarFirstPass = False
        Me.ChartRibbonGroup.Visible = False
        Me.GridRibbonGroup.Visible = False
        Me.ExportRibbonGroup.Visible = False
        Me.PrintRibbonGroup.Visible = False
        Me.LayoutRibbonGroup.Visible = False
        Me.FormatRibbonGroup.Visible = False
        Me.SetStatusBarMenus()
    End Sub

    ''' <summary>
    ''' Same setup as the data source constructor, except that the pivot query is kept in
    ''' mvarPivotQuery and its DataSource supplies both the data source and the cube. The smart
    ''' header click handlers are not attached here.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyPivotQuery As Cydalio.Solutions.PivotQuery)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mvarCaller = MyCaller
        Me.ColorSchema = Me.mvarCaller.Settings.ColorSchema
        Me.KeyPreview = True

        mvarPivotQuery = MyPivotQuery

        ' Both casts throw InvalidCastException if the pivot query's data source is not a
        ' DataSource or its connector is not a Cube.
        Me.mvarDataSource = DirectCast(MyPivotQuery.DataSource, DataSource)
        mvarCube = DirectCast(MyPivotQuery.DataSource.Connector, Cube)
        mvarParserBuilder = New ParserBuilder(mvarCube)

        If History.CurrentIndex = 0 AndAlso Me.PivotTable IsNot Nothing Then
            Dim OlapHistory As New PivotHistory
            OlapHistory.PivotTable = Me.PivotTable.GetSerialisedObject(False)
            OlapHistory.DataSource = Me.mvarDataSource
            History.SetHistory(OlapHistory)
            mvarCurrentHistoryIndex = History.CurrentIndex
        End If

        mvarFirstPass = False
        Me.ChartRibbonGroup.Visible = False
        Me.GridRibbonGroup.Visible = False
        Me.ExportRibbonGroup.Visible = False
        Me.PrintRibbonGroup.Visible = False
        Me.LayoutRibbonGroup.Visible = False
        Me.FormatRibbonGroup.Visible = False
        Me.SetStatusBarMenus()
    End Sub

    Private Sub OnSmartPanelHeaderClick(ByRef MySender As Object, ByVal e As CPHeaderClickEventArgs)
    End Sub

    Private Sub OnSmartPanelBusyClick(ByRef MySender As Object, ByVal e As CPHeaderClickEventArgs)

        Dim ThisPanel As SmartPanel
        Dim InterfaceType As Type

        ' The sender is handled only when its exact type is SmartPanel. The GetType comparison
        ' rejects subclasses as well as other controls.
        If MySender Is Nothing _
        Then
            Exit Sub
        ElseIf Not MySender.GetType Is GetType(SmartPanel) _
        Then
            Exit Sub
        Else
            ThisPanel = DirectCast(MySender, SmartPanel)
        End If

        If ThisPanel.Controls.Count > 0 Then
            ' GetInterface looks IQuery up by its full name and returns Nothing when the first
            ' child does not implement it. That check guards the DirectCast and the Cancel call.
            InterfaceType = ThisPanel.Controls(0).GetType.GetInterface(GetType(IQuery).FullName)

            If InterfaceType IsNot Nothing AndAlso InterfaceType.IsInterface Then
                DirectCast(ThisPanel.Controls(0), IQuery).Cancel()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the ApplicationError stored in the Tag of the panel's first header. A panel with no
    ''' headers, an empty tag or a tag of another type does nothing.
    ''' </summary>
    Private Sub OnSmartPanelErrorClick(ByRef MySender As Object, ByVal e As CPHeaderClickEventArgs)

        Dim ThisPanel As SmartPanel
        Dim ThisHeader As CPHeader
        Dim MyError As ApplicationError

        If MySender Is Nothing _
        Then
            Exit Sub

        ElseIf Not MySender.GetType Is GetType(SmartPanel) _
        Then
            Exit Sub

        Else
            ThisPanel = DirectCast(MySender, SmartPanel)
        End If

        If ThisPanel.CPHeaders.Count > 0 _
        Then
            ThisHeader = DirectCast(ThisPanel.CPHeaders(0), CPHeader)

            If ThisHeader.Tag Is Nothing _
            Then
                Exit Sub

            ElseIf ThisHeader.Tag.GetType Is GetType(ApplicationError) _
            Then
                MyError = DirectCast(ThisHeader.Tag, ApplicationError)

                ShowMessage(MyError.ErrorSource, MyError.MessageCollection)
            End If
        End If

    End Sub

End Class
