' Overloads of DropItemOnCurrentPanel place a dropped analysis object on the sheet's current
' panel, and the dropped object's type picks the overload. Ready-made controls (pivot tables, web
' browser sources, SQL and DAX tables, segmentation controls) are cloned, and the clone is
' parented to the panel, so the dropped original is not itself placed there. Query descriptions
' (ParserBuilder, PivotData, SAData) are instead executed against their DataSource to build a new
' control. That control takes the sheet's color schema and culture, is added to the panel, and is
' finished by a completion routine queued through BeginInvoke, with Executing and Executed
' document events around the wait. Every overload targets the shared mvarCurrentPanel.
Imports System.IO
Imports Cydalio.Common
Imports Cydalio.FileHelper
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Sources
Imports Cydalio.Connectors.Common
Imports Cydalio.Solutions
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Commands.Xml
Imports Cydalio.Common.ImageManipulator
Imports Cydalio.Common.XMLSerialization
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Events
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Adomd
Imports Cydalio.Win.OLAP.DataGrid
Imports Cydalio.Win.OLAP.Segmentation
Imports Cydalio.Commands
Imports Cydalio.Olap.Formatter
Imports Cydalio.Common.Process

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema

#Region "Drop Item On Current Panel"

    ''' <summary>
    ''' When a pivot table has been dropped is sets the current table 
    ''' </summary>
    ''' <param name="MyDataObject">Pivot table that was dropped</param>
    ''' <remarks></remarks>
    Protected Overridable Sub DropItemOnCurrentPanel(ByVal MyDataObject As AdomdPivotTable)

        Dim mvarPivotTable As PivotTable

        Dim mvarAdomdPivotTable As AdomdPivotTable

        ' A Nothing argument ends the call at once; the same flag is reused below to mean that the
        ' clone exists.
        Dim mvaralreadyAdded As Boolean = MyDataObject Is Nothing

        If mvaralreadyAdded Then Exit Sub

        mvarAdomdPivotTable = MyDataObject

        ' CType throws InvalidCastException if Clone returns something that is not a PivotTable,
        ' while a Nothing clone just skips the add.
        mvarPivotTable = CType(mvarAdomdPivotTable.Clone(), PivotTable)

        mvaralreadyAdded = Not mvarPivotTable Is Nothing

        If mvaralreadyAdded Then

            mvarPivotTable.Show()

            ' The clone is parented to the panel and added to its Controls, so the panel owns and
            ' lays out the new control.
            mvarPivotTable.Parent = mvarCurrentPanel

            mvarCurrentPanel.Controls.Add(mvarPivotTable)

        End If

    End Sub

    ''' <summary>
    ''' Addd web browser to current panel
    ''' </summary>
    ''' <param name="MyDataObject">WebbrowserSource that is dropped</param>
    ''' <remarks></remarks>
    Protected Overridable Sub DropItemOnCurrentPanel(ByVal MyDataObject As WebBrowserSource)

        Dim mvarSource As WebBrowserSource

        Dim mvarWebBrowser As WebBrowserSource

        Dim mvaralreadyAdded As Boolean = MyDataObject Is Nothing

        If mvaralreadyAdded Then Exit Sub

        mvarSource = MyDataObject

        ' Unlike the table overloads, this one never calls Show, so the clone keeps whatever
        ' visibility it carries.
        mvarWebBrowser = CType(mvarSource.Clone(), WebBrowserSource)

        mvaralreadyAdded = Not mvarWebBrowser Is Nothing

        If mvaralreadyAdded Then

            mvarWebBrowser.Parent = mvarCurrentPanel

            mvarCurrentPanel.Controls.Add(mvarWebBrowser)

        End If

    End Sub

    ''' <summary>
    ''' When a SQL table has been dropped it sets the current table 
    ''' </summary>
    ''' <param name="MySource">SQL that was dropped</param>
    ''' <remarks></remarks>
    Protected Overridable Sub DropItemOnCurrentPanel(ByVal MySource As SQLTable)

        Dim mvarx As SQLTable

        Dim mvaralreadyAdded As Boolean = (MySource Is Nothing)

        ' A nested If replaces the early exit used elsewhere, with the same outcome: Nothing input
        ' adds nothing.
        If Not mvaralreadyAdded Then

            mvarx = CType(MySource.Clone(), SQLTable)

            mvaralreadyAdded = Not mvarx Is Nothing

            If mvaralreadyAdded Then

                mvarx.Show()

                mvarx.Parent = mvarCurrentPanel

                mvarCurrentPanel.Controls.Add(mvarx)

            End If

        End If

    End Sub

    ''' <summary>
    ''' When a DAX table has been dropped it sets the current table 
    ''' </summary>
    ''' <param name="MySource">DAX table that was dropped</param>
    ''' <remarks></remarks>
    Protected Overridable Sub DropItemOnCurrentPanel(ByVal MySource As DAXTable)

        Dim mvarx As DAXTable

        Dim mvaralreadyAdded As Boolean = (MySource Is Nothing)

        If Not mvaralreadyAdded Then

            ' Same clone-and-add path as the SQL overload; a clone that is not a DAXTable makes
            ' CType throw.
            mvarx = CType(MySource.Clone(), DAXTable)

            mvaralreadyAdded = Not mvarx Is Nothing

            If mvaralreadyAdded Then

                mvarx.Show()

                mvarx.Parent = mvarCurrentPanel

                mvarCurrentPanel.Controls.Add(mvarx)

            End If

        End If

    End Sub

    ''' <summary>
    ''' When a Segmentation control has been dropped it sets the current tavle 
    ''' </summary>
    ''' <param name="MySource">Segmentation control that was dropped</param>
    ''' <remarks></remarks>
    Protected Overridable Sub DropItemOnCurrentPanel(ByVal MySource As Cydalio.BIAnalysis.Segmentation.AdomdSegmentationControl)

        Dim mvarx As Cydalio.BIAnalysis.Segmentation.SegmentationControl

        Dim mvaralreadyAdded As Boolean = (MySource Is Nothing)

        If mvaralreadyAdded Then Exit Sub

        ' The AdomdSegmentationControl clone is cast to its SegmentationControl type before being
        ' placed on the panel.
        mvarx = CType(MySource.Clone(), Cydalio.BIAnalysis.Segmentation.SegmentationControl)

        mvaralreadyAdded = Not mvarx Is Nothing

        If mvaralreadyAdded Then

            mvarx.Show()

            mvarx.Parent = mvarCurrentPanel

            mvarCurrentPanel.Controls.Add(mvarx)

        End If

    End Sub

    ''' <summary>
    ''' Runs the query that the ParserBuilder describes against its DataSource and places the
    ''' resulting pivot table on the panel. It then blocks, pumping messages, until
    ''' ExecuteParserBuilderCompleted has run on the panel.
    ''' </summary>
    Public Overridable Sub DropItemOnCurrentPanel(ByVal MyParserBuilder As ParserBuilder)

        Dim mvarCube As Cube

        Dim mvarDataSource As DataSource

        Dim mvarParserBuiler As PivotTable

        Dim mvaraspyc As IAsyncResult

        Dim mvarAlreadyAdded As Boolean

        mvarAlreadyAdded = MyParserBuilder Is Nothing

        If mvarAlreadyAdded Then Exit Sub

        mvarAlreadyAdded = MyParserBuilder.DataSource Is Nothing

        If mvarAlreadyAdded Then Exit Sub

        ' The type test is an exact match on the runtime type, so a source whose class derives
        ' from DataSource also causes an exit.
        mvarAlreadyAdded = Not MyParserBuilder.DataSource.GetType Is GetType(DataSource)

        If mvarAlreadyAdded Then Exit Sub

        mvarDataSource = CType(MyParserBuilder.DataSource, DataSource)

        Dim mvarNewError As ApplicationError = Nothing

        ' The cube is only checked for Nothing; without a cube nothing is executed, added or
        ' raised.
        mvarCube = CType(mvarDataSource.Cube, Cube)

        mvarAlreadyAdded = Not mvarCube Is Nothing

        If mvarAlreadyAdded Then

            'Create new  pivot table 
            mvarParserBuiler = CType(mvarDataSource.Execute(MyParserBuilder), PivotTable)

            ' A Nothing result from Execute means no control is added and no events are raised.
            mvarAlreadyAdded = Not mvarParserBuiler Is Nothing

            If mvarAlreadyAdded Then

                ' Schema and culture are applied before Show, so the control first appears styled
                ' like the sheet.
                mvarParserBuiler.ColorSchema = Me.ColorSchema

                mvarParserBuiler.Culture = Me.Culture

                mvarParserBuiler.Show()

                mvarParserBuiler.Parent = mvarCurrentPanel

                mvarCurrentPanel.Controls.Add(mvarParserBuiler)

                ' The panel receives the DataSource only after the new control is already in its
                ' Controls.
                mvarCurrentPanel.DropItemOnPanel(mvarDataSource)

                ' The check reads the first control, which is the new one only when the panel was
                ' empty. It passes only if that control's direct base type is PivotTable. For
                ' example, a class Foo inheriting PivotTable gives BaseType PivotTable and passes,
                ' while a plain PivotTable instance yields PivotTable's own base and fails,
                ' skipping events and completion.
                mvarAlreadyAdded = mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType.BaseType Is GetType(PivotTable)

                If mvarAlreadyAdded Then

                    RaiseDocumentEvent(CVDocumentEvents.Executing, Nothing)

                    ' BeginInvoke queues ExecuteParserBuilderCompleted, with the panel as
                    ' argument, on this control's message queue and returns at once.
                    mvaraspyc = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteParserBuilderCompleted), Me.mvarCurrentPanel)

                    ' DoEvents pumps messages so the queued delegate can run, and WaitOne(-1)
                    ' waits on the handle with no timeout. The loop ends when IsCompleted is set,
                    ' so Executed follows only after the completion routine.
                    Do While Not mvaraspyc.IsCompleted

                        Application.DoEvents()

                        mvaraspyc.AsyncWaitHandle.WaitOne(-1, False)

                    Loop

                    RaiseDocumentEvent(CVDocumentEvents.Executed, Nothing)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds a pivot table from PivotData the same way as the ParserBuilder overload. It differs
    ''' only in subscribing to the table's change event and in its completion routine.
    ''' </summary>
    Public Overridable Sub DropItemOnCurrentPanel(ByVal MyPivotData As Cydalio.Olap.Data.PivotData)

        Dim mvarCube As Cube

        Dim mvarDataSource As DataSource

        Dim mvarParserBuiler As PivotTable

        Dim mvaraspyc As IAsyncResult

        Dim mvarAlreadyAdded As Boolean

        mvarAlreadyAdded = MyPivotData Is Nothing

        If mvarAlreadyAdded Then Exit Sub

        mvarAlreadyAdded = MyPivotData.DataSource Is Nothing

        If mvarAlreadyAdded Then Exit Sub

        mvarAlreadyAdded = Not MyPivotData.DataSource.GetType Is GetType(DataSource)

        If mvarAlreadyAdded Then Exit Sub

        ' The same exact-type rule applies: only a DataSource instance, not a derived class, gets
        ' past this point.
        mvarDataSource = CType(MyPivotData.DataSource, DataSource)

        Dim mvarNewError As ApplicationError = Nothing

        mvarCube = CType(mvarDataSource.Cube, Cube)

        mvarAlreadyAdded = Not mvarCube Is Nothing

        If mvarAlreadyAdded Then

            'Create new parserbould pivot table 
            mvarParserBuiler = CType(mvarDataSource.Execute(MyPivotData), PivotTable)

            mvarAlreadyAdded = Not mvarParserBuiler Is Nothing

            If mvarAlreadyAdded Then

                mvarParserBuiler.ColorSchema = Me.ColorSchema

                mvarParserBuiler.Culture = Me.Culture

                mvarParserBuiler.Show()

                mvarParserBuiler.Parent = mvarCurrentPanel

                mvarCurrentPanel.Controls.Add(mvarParserBuiler)

                mvarCurrentPanel.DropItemOnPanel(mvarDataSource)

                ' Only this overload subscribes to OnPivotTableEventChanged. The handler is
                ' attached after the add and before completion is queued, so events raised during
                ' ExecutePivotDataCompleted reach it.
                AddHandler mvarParserBuiler.OnPivotTableEventChanged, AddressOf OnPivotTableEventChanged

                mvarAlreadyAdded = mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType.BaseType Is GetType(PivotTable)

                If mvarAlreadyAdded Then

                    RaiseDocumentEvent(CVDocumentEvents.Executing, Nothing)

                    ' ExecutePivotDataCompleted is queued on the UI message queue with the current
                    ' panel as argument.
                    mvaraspyc = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecutePivotDataCompleted), Me.mvarCurrentPanel)

                    Do While Not mvaraspyc.IsCompleted

                        Application.DoEvents()

                        mvaraspyc.AsyncWaitHandle.WaitOne(-1, False)

                    Loop

                    RaiseDocumentEvent(CVDocumentEvents.Executed, Nothing)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Executes the SAData query to build a segmentation control instead of a pivot table and
    ''' otherwise follows the same styling, adding and waiting steps.
    ''' </summary>
    Public Overridable Sub DropItemOnCurrentPanel(ByVal MyParserBuilder As Cydalio.BIAnalysis.Segmentation.SAData)

        Dim mvarCube As Cube

        Dim mvarDataSource As DataSource

        Dim mvarParserBuilder As Cydalio.BIAnalysis.Segmentation.SegmentationControl

        Dim mvaraspyc As IAsyncResult

        Dim mvarAlreadyAdded As Boolean

        mvarAlreadyAdded = MyParserBuilder Is Nothing

        If mvarAlreadyAdded Then Exit Sub

        mvarAlreadyAdded = MyParserBuilder.DataSource Is Nothing

        If mvarAlreadyAdded Then Exit Sub

        mvarAlreadyAdded = Not MyParserBuilder.DataSource.GetType Is GetType(DataSource)

        If mvarAlreadyAdded Then Exit Sub

        mvarDataSource = CType(MyParserBuilder.DataSource, DataSource)

        Dim mvarNewError As ApplicationError = Nothing

        mvarCube = CType(mvarDataSource.Cube, Cube)

        mvarAlreadyAdded = Not mvarCube Is Nothing

        If mvarAlreadyAdded Then

            'Create new segmentation control 
            mvarParserBuilder = CType(mvarDataSource.Execute(MyParserBuilder), Cydalio.BIAnalysis.Segmentation.SegmentationControl)

            ' The result is cast to SegmentationControl; a result of another type makes CType
            ' throw, while Nothing skips the rest.
            mvarAlreadyAdded = Not mvarParserBuilder Is Nothing

            If mvarAlreadyAdded Then

                mvarParserBuilder.ColorSchema = Me.ColorSchema

                mvarParserBuilder.Culture = Me.Culture

                mvarParserBuilder.Show()

                mvarParserBuilder.Parent = mvarCurrentPanel

                mvarCurrentPanel.Controls.Add(mvarParserBuilder)

                mvarCurrentPanel.DropItemOnPanel(mvarDataSource)

                ' As in the pivot overloads, only the first control is checked, here for a direct
                ' base type of SegmentationControl.
                mvarAlreadyAdded = mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType.BaseType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl)

                If mvarAlreadyAdded Then

                    RaiseDocumentEvent(CVDocumentEvents.Executing, Nothing)

                    ' ExecuteSegmentationControlCompleted runs on the panel once the message loop
                    ' below reaches it.
                    mvaraspyc = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSegmentationControlCompleted), Me.mvarCurrentPanel)

                    Do While Not mvaraspyc.IsCompleted

                        Application.DoEvents()

                        mvaraspyc.AsyncWaitHandle.WaitOne(-1, False)

                    Loop

                    ' Executed is raised only after the wait loop ends, so Executing and Executed
                    ' always pair around the completion routine.
                    RaiseDocumentEvent(CVDocumentEvents.Executed, Nothing)

                End If

            End If

        End If

    End Sub

#End Region

End Class
