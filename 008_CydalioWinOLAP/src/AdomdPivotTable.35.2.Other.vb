' Turns a finished query's cell set into pivot display state. It raises Changing, rejects a
' missing or axis-less result, and judges emptiness from the axis positions. For internal queries
' it keeps clones of the current measures in PivotCollection before the pivot data is refreshed.
' It then loads the new cell set and copies settings from those clones onto measures with the same
' ID: format, conditioning rules, exceptions, custom labels, reference targets, icon sets and data
' bars. mvarIsDisplayAvailable is set only when every step succeeds, so it gates any later
' display.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Microsoft.VisualBasic
Imports System
Imports System.Threading.Thread


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Overloads Sub OnExecutionCompleted(ByVal MyCellSet As CellSet, ByVal MyLastError As ErrorInfo.ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)
        Dim MyIsEmpty As Boolean

        Dim MyPivotMeasure As PivotMeasure
        Dim MyPivotException As PivotException

        ' The completion flag is set before any check, so it is true even on the early exits
        ' below. When mvarPivotData is Nothing, Changing is raised with no matching Changed.
        mvarIsExecutionCompleted = True
        OnPropertyChanged(Me, PivotTableEvents.Changing, Nothing)
        If mvarPivotData Is Nothing Then Exit Sub

        Try
            Dim MyMdxCommand As String = String.Empty
            Dim MyCellValue As String = ""
            Dim MyLastError1 As ErrorInfo.ApplicationError = Nothing

            If MyCellSet Is Nothing Then
                ' A missing cell set ends the run with Changed carrying the incoming error, which
                ' may be Nothing.
                OnPropertyChanged(Me, PivotTableEvents.Changed, IIf(MyLastError Is Nothing, Nothing, MyLastError))
                Exit Sub
            End If
            If MyCellSet.Axes Is Nothing OrElse MyCellSet.Axes.Count = 0 Then
                ' A cell set without axes is posted as a warning to the core error source and also
                ' passed to listeners through Changed.
                MyLastError1 = New Cydalio.Common.ErrorInfo.ApplicationError(Cydalio.Common.ErrorInfo.ErrorTypeEnum.CustomApplicationError, _
                                  Cydalio.Common.ErrorInfo.ErrorSeverityEnum.Warning, _
                                  65535, _
                                  "No data to display", _
                                  Me.GetType().Name, "OnExecutionCompleted")
                PostError(MyLastError1, Common.ErrorInfo.ErrorSourceEnum.Core)
                OnPropertyChanged(Me, PivotTableEvents.Changed, MyLastError1)
                Exit Sub
            End If

            ' One axis counts as empty when it has no positions. Two axes count as empty when
            ' either has none, e.g. 5 columns by 0 rows. More than two axes leaves without
            ' touching the display flag.
            Select Case MyCellSet.Axes.Count
                Case 0
                    MyIsEmpty = True
                    MyMdxCommand = ""
                    If MyCellSet(0) IsNot Nothing AndAlso MyCellSet(0).Value IsNot Nothing Then MyMdxCommand = CStr(MyCellSet(0).Value)
                Case 1
                    MyIsEmpty = (MyCellSet.Axes(0).Positions.Count = 0)
                Case 2
                    MyIsEmpty = (MyCellSet.Axes(0).Positions.Count = 0 OrElse MyCellSet.Axes(1).Positions.Count = 0)
                Case Else
                    Exit Sub
            End Select
            ' An empty result skips the rebuild and leaves mvarIsDisplayAvailable as it was.
            If MyIsEmpty Then Exit Try

            ' For internal queries, PivotCollection is refilled with clones of the measures before
            ' Refresh replaces mvarPivotData, so the settings below can be restored from them.
            ' Other queries reuse whatever PivotCollection already holds.
            If MyIsInternalQuery Then
                PivotCollection.Clear()
                If mvarPivotData.PivotMeasures.Count > 0 Then
                    For Each MyPivotMeasure In mvarPivotData.PivotMeasures
                        PivotCollection.Add(CType(MyPivotMeasure.Clone, PivotMeasure))
                    Next
                End If

                mvarPivotData = CType(mvarPivotData.Refresh(Me.AdomdMDXResult.PropStorage, MyIsInternalQuery), PivotData)
            End If
            ' The cell set is stored before ExtractInfoFromCellSet, which runs between the
            ' LoadPropStorage and AfterLoadPropStorage events.
            Me.mvarCellSet = MyCellSet

            OnPropertyChanged(Me, PivotTableEvents.LoadPropStorage, Nothing)
            ExtractInfoFromCellSet(MyRebuild)
            OnPropertyChanged(Me, PivotTableEvents.AfterLoadPropStorage, Nothing)

            ' Each new measure takes settings from the first snapshot measure with the same ID. An
            ' empty format or empty rules keep the new value, and exceptions are appended to any
            ' the new measure already has.
            If PivotCollection.Count > 0 AndAlso mvarPivotData.PivotMeasures.Count > 0 Then

                For Each MyPivotMeasure In mvarPivotData.PivotMeasures
                    For Each MyPivotMeasure1 As PivotMeasure In PivotCollection

                        If MyPivotMeasure1.ID = MyPivotMeasure.ID Then
                            If Not String.IsNullOrEmpty(MyPivotMeasure1.Format) Then MyPivotMeasure.Format = MyPivotMeasure1.Format
                            If Not String.IsNullOrEmpty(MyPivotMeasure1.ConditioningRules) Then MyPivotMeasure.ConditioningRules = MyPivotMeasure1.ConditioningRules

                            If MyPivotMeasure1.PivotExceptions.Count > 0 Then
                                For Each MyPivotException In MyPivotMeasure1.PivotExceptions
                                    MyPivotMeasure.PivotExceptions.Add(CType(MyPivotException.Clone, PivotException))
                                Next MyPivotException
                            End If
                            Exit For
                        End If
                    Next MyPivotMeasure1
                Next
            End If

            If PivotCollection.Count > 0 AndAlso mvarPivotData.PivotMeasures.Count > 0 Then
                For Each MyPivotMeasure In mvarPivotData.PivotMeasures
                    Dim MyRefPivotMeasure As PivotMeasure = Nothing
                    For Each MyRefPivotMeasure In PivotCollection
                        If MyRefPivotMeasure.ID = MyPivotMeasure.ID Then
                            ' The snapshot label is used as a format string with the new measure
                            ' as argument 0, so a label such as "{0} total" becomes the measure's
                            ' formatted text followed by " total".
                            If MyRefPivotMeasure.HasCustomLabel Then MyPivotMeasure.Label = String.Format(MyRefPivotMeasure.Label, MyPivotMeasure)
                            Exit For
                        End If
                    Next
                Next
            End If

            'Select Reference
            If PivotCollection.Count > 0 AndAlso mvarPivotData.PivotMeasures.Count > 0 Then
                For Each MyPivotMeasure In mvarPivotData.PivotMeasures
                    Dim MyRefPivotMeasure As PivotMeasure = Nothing

                    For Each MyRefPivotMeasure In PivotCollection
                        If MyRefPivotMeasure.ID = MyPivotMeasure.ID Then
                            ' Reference targets, like the icon sets and data bars below, are
                            ' cloned with the new measure as the argument instead of being
                            ' assigned directly.
                            If MyRefPivotMeasure.HasReferenceTarget Then MyPivotMeasure.ReferenceTarget = MyRefPivotMeasure.ReferenceTarget.Clone(MyPivotMeasure)
                            Exit For
                        End If
                    Next
                Next
            End If


            If PivotCollection.Count > 0 AndAlso mvarPivotData.PivotMeasures.Count > 0 Then
                For Each MyPivotMeasure In mvarPivotData.PivotMeasures
                    Dim MyRefPivotMeasure As PivotMeasure = Nothing
                    For Each MyRefPivotMeasure In PivotCollection
                        If MyRefPivotMeasure.ID = MyPivotMeasure.ID Then
                            ' Icon sets are carried over only when their AppliesTo is something
                            ' other than None.
                            If MyRefPivotMeasure.IconSets.AppliesTo <> Cydalio.Olap.Data.IconSetAppliesEnum.None Then MyPivotMeasure.IconSets = MyRefPivotMeasure.IconSets.Clone(MyPivotMeasure)
                            Exit For
                        End If
                    Next
                Next
            End If

            If PivotCollection.Count > 0 AndAlso mvarPivotData.PivotMeasures.Count > 0 Then
                For Each MyPivotMeasure In mvarPivotData.PivotMeasures
                    Dim MyRefPivotMeasure As PivotMeasure = Nothing
                    For Each MyRefPivotMeasure In PivotCollection
                        If MyRefPivotMeasure.ID = MyPivotMeasure.ID Then
                            If MyRefPivotMeasure.HasDataBars Then MyPivotMeasure.DataBars = MyRefPivotMeasure.DataBars.Clone(MyPivotMeasure)
                            Exit For
                        End If
                    Next
                Next
            End If

            ' ComputeMeasures is raised only after internal queries, once every copied setting is
            ' in place.
            If MyIsInternalQuery Then
                OnPropertyChanged(Me, PivotTableEvents.ComputeMeasures, Nothing)
            End If

            ' This line is reached only when no step threw. The empty Catch absorbs any exception
            ' and leaves the flag unset.
            mvarIsDisplayAvailable = True
        Catch ex As Exception
        End Try


    End Sub

End Class
