' Supplies the rank quadrant graph with shared image lists and quadrant colours. Each ImageList
' property first asks the control's own form for an IImageList implementation, then falls back to
' the first open form that provides one. RankTrendTable exposes the table held in
' mvarRankTrendTable. The eight colour properties cover two colours for each of four quadrants,
' and each stores its own field. A changed colour always queues a repaint and sets
' bBypassRebuildChart.
Namespace BIAnalysis.RankStability

    Partial Public Class RankQuadrantGraph
        Inherits RankAnalysisScrollableControl
        Implements Cydalio.Common.IImageList, Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Solutions.IQuery, Cydalio.Common.ILicense, Cydalio.Win.OLAP.IRemoveFromOwner, Cydalio.Olap.Data.IPivotGraph

        Public ReadOnly Property ImageList32() As ImageList Implements Cydalio.Common.IImageList.ImageList32
            Get
                ' ParentForm is Nothing when the control is not yet on a form, such as before it
                ' is added to one. In that case the search skips straight to the open-forms
                ' fallback.
                Dim frmParent As Form = Me.ParentForm
                Dim bFound As Boolean = frmParent IsNot Nothing
                If bFound Then
                    ' GetInterface matches by full name and returns Nothing when the form type
                    ' lacks the interface. That is what makes the CType on the next branch
                    ' reachable only for implementing forms.
                    Dim tInterface As Type = frmParent.GetType().GetInterface(GetType(Cydalio.Common.IImageList).FullName)
                    bFound = tInterface IsNot Nothing AndAlso tInterface.IsInterface
                End If
                ' The control's own form wins, even when other open forms also implement
                ' IImageList.
                If bFound Then
                    Return CType(frmParent, Cydalio.Common.IImageList).ImageList32
                End If
                ' Application.OpenForms lists forms in opening order, and the loop returns the
                ' first match, which need not be related to this control. For example, if the
                ' parent form lacks IImageList and the first open form implements it, that form's
                ' ImageList32 is returned.
                Dim colForms As FormCollection = Application.OpenForms
                bFound = colForms IsNot Nothing AndAlso colForms.Count > 0
                If bFound Then
                    For Each frm As Form In colForms
                        Dim tFormInterface As Type = frm.GetType().GetInterface(GetType(Cydalio.Common.IImageList).FullName)
                        If tFormInterface IsNot Nothing AndAlso tFormInterface.IsInterface Then
                            Return CType(frm, Cydalio.Common.IImageList).ImageList32
                        End If
                    Next
                End If
                ' Returned when no form is found or none implements IImageList. Callers must
                ' handle Nothing here.
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Same two-stage search as ImageList32: the parent form first, then the first implementing
        ''' open form. The only difference is that it returns that form's ImageList16.
        ''' </summary>
        Public ReadOnly Property ImageList16() As ImageList Implements Cydalio.Common.IImageList.ImageList16
            Get
                Dim frmParent As Form = Me.ParentForm
                Dim bFound As Boolean = frmParent IsNot Nothing
                If bFound Then
                    Dim tInterface As Type = frmParent.GetType().GetInterface(GetType(Cydalio.Common.IImageList).FullName)
                    bFound = tInterface IsNot Nothing AndAlso tInterface.IsInterface
                End If
                If bFound Then
                    Return CType(frmParent, Cydalio.Common.IImageList).ImageList16
                End If
                ' Fallback to open forms, used only when the parent is missing or does not
                ' implement IImageList.
                Dim colForms As FormCollection = Application.OpenForms
                bFound = colForms IsNot Nothing AndAlso colForms.Count > 0
                If bFound Then
                    For Each frm As Form In colForms
                        Dim tFormInterface As Type = frm.GetType().GetInterface(GetType(Cydalio.Common.IImageList).FullName)
                        If tFormInterface IsNot Nothing AndAlso tFormInterface.IsInterface Then
                            Return CType(frm, Cydalio.Common.IImageList).ImageList16
                        End If
                    Next
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Same search again, returning the matching form's ImageList24. A form found here is the
        ''' same one ImageList32 and ImageList16 would pick, since all three use identical lookups.
        ''' </summary>
        Public ReadOnly Property ImageList24() As ImageList Implements Cydalio.Common.IImageList.ImageList24
            Get
                Dim frmParent As Form = Me.ParentForm
                Dim bFound As Boolean = frmParent IsNot Nothing
                If bFound Then
                    Dim tInterface As Type = frmParent.GetType().GetInterface(GetType(Cydalio.Common.IImageList).FullName)
                    bFound = tInterface IsNot Nothing AndAlso tInterface.IsInterface
                End If
                If bFound Then
                    Return CType(frmParent, Cydalio.Common.IImageList).ImageList24
                End If
                Dim colForms As FormCollection = Application.OpenForms
                bFound = colForms IsNot Nothing AndAlso colForms.Count > 0
                If bFound Then
                    For Each frm As Form In colForms
                        Dim tFormInterface As Type = frm.GetType().GetInterface(GetType(Cydalio.Common.IImageList).FullName)
                        If tFormInterface IsNot Nothing AndAlso tFormInterface.IsInterface Then
                            Return CType(frm, Cydalio.Common.IImageList).ImageList24
                        End If
                    Next
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Read-only here. It returns the stored reference as is, which is Nothing until
        ''' mvarRankTrendTable has been assigned.
        ''' </summary>
        Public ReadOnly Property RankTrendTable() As Cydalio.Win.OLAP.RankTrendTable
            Get
                Return Me.mvarRankTrendTable
            End Get
        End Property
        ''' <summary>
        ''' Each quadrant has two colour properties, and every setter here follows the same steps.
        ''' An unchanged value is ignored so no redraw happens. A changed value is stored, the
        ''' graph is redrawn, then bBypassRebuildChart is set.
        ''' </summary>
        Public Property LowHighColor() As Color
            Get
                Return Me.mvarLowHighColor
            End Get
            Set(ByVal value As Color)
                ' Color.Equals compares the name and known-colour state as well as the ARGB value,
                ' so replacing FromArgb(255, 0, 0) with Color.Red counts as a change and still
                ' redraws the graph.
                Dim bChanged As Boolean = Not Me.mvarLowHighColor.Equals(value)
                If Not bChanged Then
                    Return
                End If
                ' The field is stored before the redraw is asked for, so the graph is drawn in the
                ' new colour.
                Me.mvarLowHighColor = value
                ' Invalidate only marks the control for repainting and does not paint
                ' synchronously. The paint therefore runs later on the UI thread, after the flag
                ' below has already been set.
                Me.Invalidate()
                Me.bBypassRebuildChart = True
            End Set
        End Property
        ''' <summary>
        ''' Each setter compares only its own field. Changing LowHighColor2 alone therefore redraws
        ''' even when LowHighColor keeps its value.
        ''' </summary>
        Public Property LowHighColor2() As Color
            Get
                Return Me.mvarLowHighColor2
            End Get
            Set(ByVal value As Color)
                Dim bChanged As Boolean = Not Me.mvarLowHighColor2.Equals(value)
                ' On an unchanged value, bBypassRebuildChart is left untouched, so it keeps
                ' whatever value it had before the call.
                If Not bChanged Then
                    Return
                End If
                Me.mvarLowHighColor2 = value
                Me.Invalidate()
                Me.bBypassRebuildChart = True
            End Set
        End Property
        ''' <summary>
        ''' Worked case: setting HighHighColor to a new colour stores it, invalidates and sets the
        ''' flag. Setting the same colour again then stops at the equality check, so there is no
        ''' second Invalidate and no flag write.
        ''' </summary>
        Public Property HighHighColor() As Color
            Get
                Return Me.mvarHighHighColor
            End Get
            Set(ByVal value As Color)
                Dim bChanged As Boolean = Not Me.mvarHighHighColor.Equals(value)
                If Not bChanged Then
                    Return
                End If
                Me.mvarHighHighColor = value
                Me.Invalidate()
                Me.bBypassRebuildChart = True
            End Set
        End Property
        Public Property HighHighColor2() As Color
            Get
                Return Me.mvarHighHighColor2
            End Get
            Set(ByVal value As Color)
                ' Equality uses Color.Equals, so assigning the same named colour twice is a no-op,
                ' while switching between a named colour and an equal ARGB value still redraws.
                Dim bChanged As Boolean = Not Me.mvarHighHighColor2.Equals(value)
                If Not bChanged Then
                    Return
                End If
                Me.mvarHighHighColor2 = value
                Me.Invalidate()
                Me.bBypassRebuildChart = True
            End Set
        End Property
        Public Property LowLowColor() As Color
            Get
                Return Me.mvarLowLowColor
            End Get
            Set(ByVal value As Color)
                Dim bChanged As Boolean = Not Me.mvarLowLowColor.Equals(value)
                If Not bChanged Then
                    Return
                End If
                ' The field is assigned before Invalidate, so the queued repaint reads the new
                ' LowLowColor.
                Me.mvarLowLowColor = value
                Me.Invalidate()
                Me.bBypassRebuildChart = True
            End Set
        End Property
        Public Property LowLowColor2() As Color
            Get
                Return Me.mvarLowLowColor2
            End Get
            Set(ByVal value As Color)
                Dim bChanged As Boolean = Not Me.mvarLowLowColor2.Equals(value)
                If Not bChanged Then
                    Return
                End If
                ' Same order as the other setters: store the value, queue the repaint, then set
                ' bBypassRebuildChart.
                Me.mvarLowLowColor2 = value
                Me.Invalidate()
                Me.bBypassRebuildChart = True
            End Set
        End Property
        Public Property HighLowColor() As Color
            Get
                Return Me.mvarHighLowColor
            End Get
            Set(ByVal value As Color)
                Dim bChanged As Boolean = Not Me.mvarHighLowColor.Equals(value)
                If Not bChanged Then
                    Return
                End If
                ' The HighLowColor pair follows the same pattern. Adding a new quadrant colour
                ' property should keep the compare, store, Invalidate and flag steps in this
                ' order.
                Me.mvarHighLowColor = value
                Me.Invalidate()
                Me.bBypassRebuildChart = True
            End Set
        End Property
        Public Property HighLowColor2() As Color
            Get
                Return Me.mvarHighLowColor2
            End Get
            Set(ByVal value As Color)
                Dim bChanged As Boolean = Not Me.mvarHighLowColor2.Equals(value)
                If Not bChanged Then
                    Return
                End If
                ' Setting bBypassRebuildChart is the only side effect beyond the repaint. Nothing
                ' here resets it, so it stays True after any colour change.
                Me.mvarHighLowColor2 = value
                Me.Invalidate()
                Me.bBypassRebuildChart = True
            End Set
        End Property

    End Class

End Namespace
