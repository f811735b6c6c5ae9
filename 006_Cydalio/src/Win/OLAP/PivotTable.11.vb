' Keeps pivot display flags in the PivotProperties bag and reacts to the pivot table's lifecycle
' events. The ShowPlusMinusImages setter stores the flag and then reapplies image alignment to the
' four fixed header styles. OnPropertyChanged handles each event in three stages. It first times
' the parse, execution and display phases, then shows or closes graphs and adds parser snapshots
' to PivotHistories, and finally passes the event to the hosting form when that form implements
' IPivotTableEvents. Each history entry pairs a clone of ParserBuilder with the current data
' source.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Namespace Win.OLAP
  Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Olap.Data.IPivotStyle
    Implements Cydalio.Olap.Data.IPivotProperty
    Implements Cydalio.Olap.Data.IOlapInfo
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Solutions.IQueryHistory
    Implements Cydalio.Solutions.IQuery
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Solutions.IQueryPivot
    Implements IPivotTableStyle
    Implements ISparklineInfo
    Implements Cydalio.Common.ILicense
    Implements INewWindow
    Implements Cydalio.Common.ISuperToolTip
    Implements IPivotTable
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Solutions.IQueryStatistics
    'protected members

    'holds the current datasource
    'index is the pointer to the current history item

    Public Property ShowPlusMinusImages() As Boolean Implements IPivotTable.ShowPlusMinusImages
      Get
        ' A missing property or one with a Nothing value reads as False, so the images count as
        ' off until the setter has run once.
        Dim MyProp As PivotProperty = Me.PivotProperties("ShowPlusMinusImages")
        If MyProp IsNot Nothing AndAlso MyProp.Value() IsNot Nothing Then
          Return CBool(MyProp.Value())
        End If
        Return False
      End Get
      Set(ByVal MyValue As Boolean)
        Me.PivotProperties.SetProperty("ShowPlusMinusImages", GetType(Boolean), MyValue)
        ' The style refresh sits between BeginUpdate and EndUpdate so the grid repaints once,
        ' after all four header styles are changed.
        Me.BeginUpdate()
        Me.UpdatePlusMinusImages()
        Me.EndUpdate()
      End Set
    End Property


    ''' <summary>
    ''' Each header style is looked up by name and skipped when absent, so a grid that defines only
    ''' some of the four still gets those updated.
    ''' </summary>
    Private Sub UpdatePlusMinusImages()
      Try
        If Me.Styles("FixedColumnHeaderStyle") IsNot Nothing Then
          Me.SetStyleImageAlign(Me.Styles("FixedColumnHeaderStyle"))
        End If
        If Me.Styles("FixedColumnHeaderStyleParent") IsNot Nothing Then
          Me.SetStyleImageAlign(Me.Styles("FixedColumnHeaderStyleParent"))
        End If
        If Me.Styles("FixedRowHeaderStyle") IsNot Nothing Then
          Me.SetStyleImageAlign(Me.Styles("FixedRowHeaderStyle"))
        End If
        If Me.Styles("FixedRowHeaderStyleParent") IsNot Nothing Then
          Me.SetStyleImageAlign(Me.Styles("FixedRowHeaderStyleParent"))
        End If
      Catch ex As Exception
      End Try
    End Sub

    Protected Sub SetStyleImageAlign(ByVal MyStyle As CellStyle)
      ' When the images are on, only the four named header styles are aligned and any other style
      ' is left unchanged. When they are off, whatever style is passed in has its image hidden.
      If ShowPlusMinusImages Then
        Dim StyleName As String = MyStyle.Name
        ' Column header images follow ImagesOnLeft, while row header images always sit at the left
        ' centre.
        If StyleName = "FixedColumnHeaderStyle" OrElse StyleName = "FixedColumnHeaderStyleParent" Then
          If Me.ImagesOnLeft Then
            MyStyle.ImageAlign = ImageAlignEnum.LeftCenter
          Else
            MyStyle.ImageAlign = ImageAlignEnum.RightCenter
          End If
        ElseIf StyleName = "FixedRowHeaderStyle" OrElse StyleName = "FixedRowHeaderStyleParent" Then
          MyStyle.ImageAlign = ImageAlignEnum.LeftCenter
        End If
      Else
        MyStyle.ImageAlign = ImageAlignEnum.Hide
      End If
    End Sub

    Protected Property IsEditor() As Boolean
      Get
        ' This reads the same way as ShowPlusMinusImages: the value is True only when the property
        ' exists and holds a value.
        Dim MyProp As PivotProperty = Me.PivotProperties("IsEditor")
        Dim HasProp As Boolean
        If MyProp IsNot Nothing Then
          If MyProp.Value() IsNot Nothing Then
            HasProp = True
          End If
        End If
        If HasProp Then
          Return CBool(MyProp.Value())
        End If

        Return False
      End Get
      Set(ByVal MyValue As Boolean)
        Me.PivotProperties.SetProperty("IsEditor", GetType(Boolean), MyValue)
      End Set
    End Property

    ''' <summary>
    ''' Statistics are timed first, then graphs and history are handled, and the event is forwarded
    ''' to the form last.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object)
      'query statistics
      Select Case MyProperty
        Case PivotTableEvents.AnalysingQuery
          ' Statistics are reset when analysis starts, so each query's timings cover only that
          ' query.
          Me.ResetStatistics()
          mvarParseTime = Now.Ticks
        Case PivotTableEvents.AnalyzedQuery
          ' The start and end readings are in 100-nanosecond ticks, and dividing by 10,000,000
          ' gives seconds. For example, 25,000,000 elapsed ticks store 2.5. Each "start" event
          ' stores a raw tick count in the field and the matching "end" event overwrites it with
          ' seconds.
          mvarParseTime = (Now.Ticks - mvarParseTime) / 10000000.0
        Case PivotTableEvents.ExecutingQuery
          mvarExecutionTime = Now.Ticks
        Case PivotTableEvents.DisplayingCellset
          mvarDisplayTime = Now.Ticks
        Case PivotTableEvents.DisplayedCellset
          mvarDisplayTime = (Now.Ticks - mvarDisplayTime) / 10000000.0
        Case PivotTableEvents.ExecutionCompleted
          mvarExecutionTime = (Now.Ticks - mvarExecutionTime) / 10000000.0
      End Select

      'graphs and history
      Select Case MyProperty
        Case PivotTableEvents.DisplayedCellset
          Dim HasGraphs As Boolean = False
          ' Two-dimensional and 3D graphs are refreshed independently, and both are closed only
          ' when neither collection has entries.
          HasGraphs = Me.PivotGraphs.Count > 0 OrElse Me.PivotGraphs3D.Count > 0
          If HasGraphs Then
            If Me.PivotGraphs.Count > 0 Then
              Me.DoThisOperation(PivotTableOperations.DisplayGraph, Nothing)
            End If
            If Me.PivotGraphs3D.Count > 0 Then
              Me.DoThisOperation(PivotTableOperations.DisplayGraph3D, Nothing)
            End If
          Else
            Me.CloseGraph()
            Me.CloseGraph3D()
          End If

        ' The first snapshot is taken only when history is empty, and it gives the later
        ' LayoutChanged branch something to follow.
        Case PivotTableEvents.ExecutionCompleted
          'first item of the history
          If Me.PivotHistories.Count = 0 AndAlso Me.ParserBuilder IsNot Nothing Then
            Dim HistorySelected As New PivotHistory
            HistorySelected.Tag = Me.ParserBuilder.Clone(False)
            HistorySelected.DataSource = mvarDataSource
            Me.PivotHistories.Add(HistorySelected)
            ' After the append, the index equals the history count, so it points at the newest
            ' entry counted from one.
            mvarCurrentHistoryIndex = Me.PivotHistories.Count
          End If

        Case PivotTableEvents.LayoutChanged
          ' Layout changes are recorded only after a first entry exists and while history is on.
          ' UpdateHistory runs before the new snapshot is added.
          If Me.PivotHistories.Count > 0 AndAlso Me.IsHistoryOn AndAlso Me.ParserBuilder IsNot Nothing Then
            Me.UpdateHistory()
            Dim HistorySelected As New PivotHistory
            HistorySelected.Tag = Me.ParserBuilder.Clone(False)
            HistorySelected.DataSource = mvarDataSource
            Me.PivotHistories.Add(HistorySelected)
            mvarCurrentHistoryIndex = Me.PivotHistories.Count
          End If

        Case PivotTableEvents.ResumeHistory
          ' Unlike the LayoutChanged branch, this one does not need an existing entry. The history
          ' flag is set to True afterwards in every case.
          If Me.IsHistoryOn AndAlso Me.ParserBuilder IsNot Nothing Then
            Me.UpdateHistory()
            Dim HistorySelected As New PivotHistory
            HistorySelected.Tag = Me.ParserBuilder.Clone(False)
            HistorySelected.DataSource = mvarDataSource
            Me.PivotHistories.Add(HistorySelected)
            mvarCurrentHistoryIndex = Me.PivotHistories.Count
          End If
          mvarHistoryOn = True
      End Select

      'pass the event on to the form
      Dim MyForm As Form = Me.FindForm()
      ' Events are forwarded only when the control sits on a form and that form's type implements
      ' IPivotTableEvents. A Nothing sender is replaced by this table.
      If MyForm IsNot Nothing Then
        ' Graph-adding events reach the form even when EnableEvents is off, because the
        ' EnableEvents check is made only in the other branch.
        If MyProperty = PivotTableEvents.AddGraph OrElse MyProperty = PivotTableEvents.AddGraph3D Then
          Dim GraphInterface As Type = MyForm.GetType().GetInterface(GetType(IPivotTableEvents).FullName)
          If GraphInterface IsNot Nothing AndAlso GraphInterface.IsInterface Then
            If MySender Is Nothing Then
              CType(MyForm, IPivotTableEvents).OnPivotTableEvents(Me, MyProperty, MyData)
            Else
              CType(MyForm, IPivotTableEvents).OnPivotTableEvents(MySender, MyProperty, MyData)
            End If
          End If
        Else
          If Not Me.EnableEvents Then
            Exit Sub
          End If
          Dim myinterface As Type = MyForm.GetType().GetInterface(GetType(IPivotTableEvents).FullName)
          If myinterface IsNot Nothing AndAlso myinterface.IsInterface Then
            ' While mvarKeyControl is set, AutoLinkedHierarchy events are not passed on to the
            ' form.
            If MyProperty = PivotTableEvents.AutoLinkedHierarchy And mvarKeyControl Then
              Exit Sub
            End If
            If MySender Is Nothing Then
              CType(MyForm, IPivotTableEvents).OnPivotTableEvents(Me, MyProperty, MyData)
            Else
              CType(MyForm, IPivotTableEvents).OnPivotTableEvents(MySender, MyProperty, MyData)
            End If
          End If
        End If
      End If
    End Sub


    ''' <summary>
    ''' The base implementation does nothing, and derived tables override it to draw data bars.
    ''' </summary>
    Protected Overridable Sub DisplayDataBars()
    End Sub

  End Class
End Namespace
