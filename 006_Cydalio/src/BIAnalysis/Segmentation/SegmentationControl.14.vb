' Forwards design-time settings to the hosting form and moves through a segmentation query
' history. The image-list, tooltip and license getters look for a hosting form only in design
' mode, and forward to it when that form implements the matching interface. In every other case
' they return Nothing, False or the Trial license. The history members share the history list,
' mvarCurrentHistoryIndex and mvarHistoryOn: the Is...Enabled getters compare the index with 1 and
' the list count, and MoveFirst turns history off while it restores the first entry. ColorSchema
' repaints only when the value really changes.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

Namespace BIAnalysis.Segmentation

    Partial Public MustInherit Class SegmentationControl
        Inherits SAScrollableControl
        Implements ILocalization, IOlapInfo, IQuery, IColorSchema, ISuperToolTip, INewWindow, ILicense, IQueryHistory
        Implements IImageList

#Region " IImageList Implementation "
        Public ReadOnly Property ImageList32() As ImageList Implements Common.IImageList.ImageList32
            Get
                ' Outside the designer this getter returns Nothing at once, and so do the other
                ' getters in this region.
                If Me.DesignMode Then
                    Dim objForm As Form
                    Dim objType As Type
                    Dim isImplemented As Boolean
                    objForm = Me.FindForm
                    If Not objForm Is Nothing Then
                        ' The form matches only if it implements the interface with that full type
                        ' name. If it does not, isImplemented stays False and the getter falls
                        ' through to Nothing.
                        objType = objForm.GetType.GetInterface(GetType(IImageList).ToString)
                        isImplemented = Not (objType Is Nothing)
                    Else
                        isImplemented = False
                    End If
                    If isImplemented Then
                        Return CType(objForm, IImageList).ImageList32
                    End If
                End If
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Uses the same design-time lookup as ImageList32, but forwards the form's ImageList16.
        ''' </summary>
        Public ReadOnly Property ImageList16() As ImageList Implements Common.IImageList.ImageList16
            Get
                If Me.DesignMode Then
                    Dim objForm As Form
                    Dim objType As Type
                    Dim isImplemented As Boolean
                    objForm = Me.FindForm
                    If Not objForm Is Nothing Then
                        objType = objForm.GetType.GetInterface(GetType(IImageList).ToString)
                        isImplemented = Not (objType Is Nothing)
                    Else
                        isImplemented = False
                    End If
                    If isImplemented Then
                        Return CType(objForm, IImageList).ImageList16
                    End If
                End If
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Uses the same design-time lookup as ImageList32, but forwards the form's ImageList24.
        ''' </summary>
        Public ReadOnly Property ImageList24() As ImageList Implements Common.IImageList.ImageList24
            Get
                If Me.DesignMode Then
                    Dim objForm As Form
                    Dim objType As Type
                    Dim isImplemented As Boolean
                    objForm = Me.FindForm
                    If Not objForm Is Nothing Then
                        objType = objForm.GetType.GetInterface(GetType(IImageList).ToString)
                        isImplemented = Not (objType Is Nothing)
                    Else
                        isImplemented = False
                    End If
                    If isImplemented Then
                        Return CType(objForm, IImageList).ImageList24
                    End If
                End If
                Return Nothing
            End Get
        End Property
#End Region

#Region " ISuperToolTip Implementation "
        ''' <summary>
        ''' Forwards the form's tooltip component only in design mode when the form implements
        ''' ISuperToolTip. In every other case it returns Nothing.
        ''' </summary>
        Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Common.ISuperToolTip.C1SuperTooltip
            Get
                If Me.DesignMode Then
                    Dim objForm As Form
                    Dim objType As Type
                    Dim isImplemented As Boolean
                    objForm = Me.FindForm
                    If Not objForm Is Nothing Then
                        objType = objForm.GetType.GetInterface(GetType(ISuperToolTip).ToString)
                        isImplemented = Not (objType Is Nothing)
                    Else
                        isImplemented = False
                    End If
                    If isImplemented Then
                        Return CType(objForm, ISuperToolTip).C1SuperTooltip
                    End If
                End If
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' The getter reads False outside design mode or when no form implements ISuperToolTip. The
        ''' setter stores nothing, so a value read back always comes from the form.
        ''' </summary>
        <Category("Misc"), DefaultValue(True)> _
        Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
            Get
                If Me.DesignMode Then
                    Dim objForm As Form
                    Dim objType As Type
                    Dim isImplemented As Boolean
                    objForm = Me.FindForm
                    If Not objForm Is Nothing Then
                        objType = objForm.GetType.GetInterface(GetType(ISuperToolTip).ToString)
                        isImplemented = Not (objType Is Nothing)
                    Else
                        isImplemented = False
                    End If
                    If isImplemented Then
                        Return CType(objForm, ISuperToolTip).ShowToolTips
                    End If
                End If
                Return False
            End Get
            Set(ByVal MyValue As Boolean)
            End Set
        End Property
#End Region

#Region " ILicense Implementation "
        ''' <summary>
        ''' License is Trial unless, in design mode, the hosting form implements ILicense and
        ''' reports something else.
        ''' </summary>
        <Category("Licensing")> _
           Public ReadOnly Property License() As LicenseEnum Implements ILicense.License
            Get
                If Me.DesignMode Then
                    Dim objForm As Form
                    Dim objType As Type
                    Dim isImplemented As Boolean
                    objForm = Me.FindForm
                    If Not objForm Is Nothing Then
                        objType = objForm.GetType.GetInterface(GetType(ILicense).ToString)
                        isImplemented = Not (objType Is Nothing)
                    Else
                        isImplemented = False
                    End If
                    If isImplemented Then
                        Return CType(objForm, ILicense).License
                    End If
                End If
                Return LicenseEnum.Trial
            End Get
        End Property
#End Region

#Region " ColorSchema "
        ' Applying the color schema
        <DefaultValue(GetType(ColorSchemaEnum), "MidnightBlue"), Category("Misc")> _
        Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
            Get
                Return mvarColorSchema
            End Get
            Set(ByVal MyValue As Common.Constants.ColorSchemaEnum)
                Dim IsSet As Boolean
                ' Setting the same value does nothing. A new value is stored and then
                ' Invalidate(True) repaints the control together with its child controls.
                IsSet = (Not mvarColorSchema.Equals(MyValue))
                If IsSet Then
                    mvarColorSchema = MyValue
                    Me.Invalidate(True)
                End If
            End Set
        End Property
#End Region ' ColorSchema


#Region " IQuery, IQueryHandler Implementation "

#End Region

#Region " IQueryHistory Implementation "

        ''' <summary>
        ''' A Nothing measure list or an empty one gives False. The CType calls require
        ''' PivotMeasures to actually be a List(Of PivotMeasure), otherwise they throw
        ''' InvalidCastException.
        ''' </summary>
        Public ReadOnly Property IsSegmentationAnalysis() As Boolean
            Get
                Dim HasMeasures As Boolean
                If Me.PivotMeasures Is Nothing Then
                    HasMeasures = False
                    Return HasMeasures
                End If

                HasMeasures = (CType(Me.PivotMeasures, List(Of PivotMeasure)).Count > 0)
                If HasMeasures Then
                    ' True as soon as any measure is logical (Boolean). For example, measures [plain,
                    ' logical] give True, and [plain, plain] give False.
                    For Each itm As PivotMeasure In CType(Me.PivotMeasures, List(Of PivotMeasure))
                        HasMeasures = itm.IsBoolean
                        If HasMeasures Then
                            Return HasMeasures
                        End If
                    Next
                End If

                Return HasMeasures

            End Get
        End Property

        ''' <summary>
        ''' The enable checks below compare this index with 1 and with the list count, so it is
        ''' treated as one-based.
        ''' </summary>
        Public ReadOnly Property CurrentHistoryIndex() As Integer Implements IQueryHistory.CurrentHistoryIndex
            Get
                Return mvarCurrentHistoryIndex
            End Get
        End Property
        Public ReadOnly Property IsHistoryOn() As Boolean Implements IQueryHistory.IsHistoryOn
            Get
                Return mvarHistoryOn
            End Get
        End Property

        ''' <summary>
        ''' Example: with 3 entries and index 2, First is enabled (2 &gt; 1). At index 1 it is
        ''' disabled. With a single entry every Is...Enabled getter is False, whatever the index.
        ''' </summary>
        Public ReadOnly Property IsMoveFirstEnabled() As Boolean Implements IQueryHistory.IsMoveFirstEnabled
            Get
                Dim isEnabled As Boolean
                Dim HasMoreElements As Boolean

                HasMoreElements = (Me.PivotHistories.Count > 1)
                If HasMoreElements Then
                    isEnabled = CurrentHistoryIndex > 1
                End If

                Return isEnabled

            End Get
        End Property

        ''' <summary>
        ''' Uses the same test as IsMoveFirstEnabled, so Previous and First are always enabled
        ''' together.
        ''' </summary>
        Public ReadOnly Property IsMovePreviousEnabled() As Boolean Implements IQueryHistory.IsMovePreviousEnabled
            Get
                Dim isEnabled As Boolean
                Dim HasMoreElements As Boolean

                HasMoreElements = (Me.PivotHistories.Count > 1)
                If HasMoreElements Then
                    isEnabled = CurrentHistoryIndex > 1
                End If

                Return isEnabled

            End Get
        End Property

        ''' <summary>
        ''' Example: with 3 entries, index 2 enables Next (2 &lt; 3) and index 3 disables it.
        ''' </summary>
        Public ReadOnly Property IsMoveNextEnabled() As Boolean Implements IQueryHistory.IsMoveNextEnabled
            Get
                Dim isEnabled As Boolean
                Dim HasMoreElements As Boolean

                HasMoreElements = (Me.PivotHistories.Count > 1)
                If HasMoreElements Then
                    isEnabled = CurrentHistoryIndex < Me.PivotHistories.Count
                End If

                Return isEnabled

            End Get
        End Property

        ''' <summary>
        ''' Uses the same test as IsMoveNextEnabled, so Last and Next are always enabled together.
        ''' </summary>
        Public ReadOnly Property IsMoveLastEnabled() As Boolean Implements IQueryHistory.IsMoveLastEnabled
            Get
                Dim isEnabled As Boolean
                Dim HasMoreElements As Boolean

                HasMoreElements = (Me.PivotHistories.Count > 1)
                If HasMoreElements Then
                    isEnabled = CurrentHistoryIndex < Me.PivotHistories.Count
                End If

                Return isEnabled

            End Get
        End Property

        Public Sub MoveFirst() Implements IQueryHistory.MoveFirst
            Dim HasMoreElements As Boolean

            Dim objHistory As PivotHistory
            Dim objSAData As SAData

            ' Here HasMoreElements is True when there are zero or one entries, which ends the call
            ' before the history flag is touched.
            HasMoreElements = (Me.PivotHistories.Count <= 1)
            If HasMoreElements Then
                Exit Sub
            End If
            ' History stays off while the entry is restored. Every later early exit and the Catch
            ' set it back on, while the success path leaves it as ExecuteHistory does.
            mvarHistoryOn = False

            Try
                ' Slot 0 of the list is taken as the first entry.
                objHistory = Me.PivotHistories(0)
                HasMoreElements = (objHistory Is Nothing)
                If HasMoreElements Then
                    mvarHistoryOn = True
                    Exit Sub
                End If

                ' An entry without a Tag has no SAData to restore, so the control is left
                ' unchanged apart from the history flag.
                HasMoreElements = (objHistory.Tag Is Nothing)
                If HasMoreElements Then
                    mvarHistoryOn = True
                    Exit Sub
                End If

                ' The index comes from the entry's own Index rather than from the list slot it
                ' was read from.
                mvarCurrentHistoryIndex = objHistory.Index

                ' The snapshot check is switched on before the restore and switched off again on
                ' the failure paths below.
                mvarCheckSnapshot = True
                ' This is an exact type match, so an entry whose Tag is a subclass of SAData
                ' takes the Else branch and is not restored.
                HasMoreElements = (True = (objHistory.Tag.GetType Is GetType(SAData)))
                If HasMoreElements Then
                    ' When the entry carries no data source, the control keeps its current one.
                    If Not objHistory.DataSource Is Nothing Then
                        mvarDataSource = objHistory.DataSource
                    End If
                    objSAData = objHistory.Tag
                    ' From here on the control uses the result of Clone(True) instead of the Tag
                    ' object itself.
                    mvarSAData = objSAData.Clone(True)

                    ' Runs with the data source and SAData that were just restored.
                    ExecuteHistory()

                Else
                    mvarHistoryOn = True
                    mvarCheckSnapshot = False
                End If
            Catch ex As Exception
                mvarHistoryOn = True
                mvarCheckSnapshot = False
            Finally
            End Try

        End Sub

#End Region

    End Class
End Namespace
