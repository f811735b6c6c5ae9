' Public properties of the pivot grid control that apply show modes, report busy state and expose
' values derived from the measures and cube. The ShowMode setter removes a mode already present in
' CalculatedRowCols and adds a new one. After a removal, if other modes remain, all of them are
' removed and then re-applied. IsBusy sets the cursor and, when the direct parent is a SmartPanel,
' that panel's operation text. The analysis flags scan PivotMeasures and stop at the first measure
' that matches.
#Region "Imports"

Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Imports Cydalio.Win.Controls

#End Region

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region "Public Variables and Settings"

#End Region

#Region "Public Properties"

        Public WriteOnly Property ShowMode As PivotShowMode
            Set(value As PivotShowMode)
                If CalculatedRowCols.Count > 0 Then
                    ' Setting a mode that is already applied removes it instead of applying it
                    ' again.
                    If CalculatedRowCols.CheckingExistingItem(value) Then
                        OnRemoveAs(value)
                        ' Count is checked again after OnRemoveAs. If the collection is empty
                        ' by then, nothing is applied.
                        If CalculatedRowCols.Count > 0 Then
                            ' Both loops walk a clone, so the list of modes to re-apply is fixed
                            ' before any removal starts.
                            Dim mRowCols As CalculatedRowCols = CType(CalculatedRowCols.Clone(), CalculatedRowCols)
                            For Each mRowCol As CalculatedRowCol In mRowCols
                                OnRemoveAs(mRowCol.PivotShowMode)
                            Next
                            ' Re-applying starts only after every mode has been removed, so each
                            ' mode is rebuilt on a grid with no calculated rows or columns.
                            For Each mRowCol As CalculatedRowCol In mRowCols
                                OnShowAs(mRowCol.PivotShowMode)
                            Next
                        End If
                    Else
                        OnShowAs(value)
                    End If
                Else
                    ' With no calculated rows or columns yet, the mode is applied directly.
                    OnShowAs(value)
                End If
            End Set
        End Property

        Public Sub ShowData(ByVal MyMode As PivotShowMode)
            ' Method form of the write-only ShowMode setter, with the same toggle behaviour.
            Me.ShowMode = MyMode
        End Sub

        Public Property IsBusy As Boolean
            Get
                Return mvarIsBusy
            End Get
            Set(value As Boolean)
                mvarIsBusy = value
                If mvarIsBusy Then
                    Me.Cursor = Cursors.WaitCursor
                Else
                    Me.Cursor = Cursors.Default
                End If
                ' The exact type check with Is means a parent that is a subclass of SmartPanel
                ' gets no operation text.
                If Me.Parent IsNot Nothing AndAlso Me.Parent.GetType Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    Dim mPanel As Cydalio.Win.Controls.SmartPanel = CType(Me.Parent, Cydalio.Win.Controls.SmartPanel)
                    If mvarIsBusy Then
                        mPanel.OperationText = "Panel is busy"
                    Else
                        mPanel.OperationText = ""
                    End If
                End If
            End Set
        End Property

        Public ReadOnly Property MeasureCount As Integer
            Get
                If PivotMeasures Is Nothing Then
                    ' Missing measures count as zero.
                    Return 0
                Else
                    Return PivotMeasures.Count
                End If
            End Get
        End Property

        Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube
            Get
                ' Cube always comes from PivotData, even in DataCenterView.
                If Me.PivotData Is Nothing Then
                    Return Nothing
                Else
                    Return Me.PivotData.Cube
                End If
            End Get
        End Property

        Public Overridable ReadOnly Property AxisCount As Integer
            Get
                ' The base class reports no axes; derived classes override this.
                Return 0
            End Get
        End Property

        Public ReadOnly Property IsDistributionAnalysis() As Boolean
            Get
                Dim mMeasures As PivotMeasures = Me.PivotMeasures
                ' Without measures there is nothing to check, so the result is False.
                If mMeasures Is Nothing OrElse mMeasures.Count <= 0 Then Return False

                For Each mMeasure As PivotMeasure In mMeasures
                    If mMeasure.IsDistributionDefined Then
                        Return True
                    End If
                Next

                Return False
            End Get
        End Property

        Public ReadOnly Property IsSegmentationAnalysis() As Boolean
            Get
                Dim mMeasures As PivotMeasures = Me.PivotMeasures
                If mMeasures Is Nothing OrElse mMeasures.Count <= 0 Then Return False

                ' Same scan as IsDistributionAnalysis, but it checks each measure's segmentation
                ' flag.
                For Each mMeasure As PivotMeasure In mMeasures
                    If mMeasure.IsSegmentationDefined Then
                        Return True
                    End If
                Next

                Return False
            End Get
        End Property

#End Region

    End Class
End Namespace
