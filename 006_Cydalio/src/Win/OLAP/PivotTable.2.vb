' Supplies the pivot grid's host-facing interface members: the 24-pixel image list, tooltip
' settings and license level are borrowed from a hosting form, and the query metadata (data
' source, pivot type, usage mode, MDX text, parameters) is read from the grid's own fields. The
' host is found the same way each time: first the component Container, if its type implements the
' wanted interface, then the form returned by FindForm. Only the image list also searches the open
' forms. Parameters and styles are created lazily, start row and column are clamped to zero when
' read, and a default one-panel report layout can be built around the grid.
Imports C1.Win.C1FlexGrid
Imports CM = Cydalio.Common
Imports CMC = Cydalio.Common.Constants
Imports CS = Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports CW = Cydalio.Win.Controls
Imports System.Drawing.Printing
Imports XLW = Cydalio.Win.OLAP.Source
Imports CSE = Cydalio.Solutions.Enumerations
Imports Cydalio.Solutions
Imports COD = Cydalio.Olap.Data
Imports COC = Cydalio.OlapServer.Classes
Imports CDC = Cydalio.DBServer.Classes

Namespace Win.OLAP

    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

        ''' <summary>
        ''' Picks the host in three steps: the Container when it implements IImageList, else the
        ''' parent form from FindForm, else the first form in Application.OpenForms whose type
        ''' implements it. When no candidate implements the interface, Nothing is returned instead
        ''' of an image list.
        ''' </summary>
        Public ReadOnly Property ImageList24() As ImageList Implements CM.IImageList.ImageList24
            Get
                Dim MyForm As Form
                Dim MyFormCollection As FormCollection
                Dim MyType As Type

                If MyBase.Container IsNot Nothing Then
                    ' GetInterface looks the interface up by its full name and returns Nothing
                    ' when the type does not implement it, so MyType doubles as the "host found"
                    ' flag.
                    MyType = MyBase.Container.[GetType]().GetInterface(GetType(CM.IImageList).FullName)
                End If

                ' MyType is still Nothing here when there is no Container, so the FindForm branch
                ' is tried next.
                If MyType IsNot Nothing Then
                    'The Container knows about the IImageList
                    MyForm = CType(MyBase.Container, Form)

                ElseIf Me.FindForm IsNot Nothing Then
                    MyForm = Me.FindForm

                    ' A form found through FindForm is only used if its own type implements
                    ' IImageList; otherwise MyType stays Nothing and the property returns Nothing
                    ' without trying the open forms.
                    MyType = MyForm.[GetType]().GetInterface(GetType(CM.IImageList).FullName)
                Else

                    MyFormCollection = Application.OpenForms

                    ' Exit For leaves MyForm on the matching form. If the loop runs out, MyType
                    ' holds the Nothing from the last form checked, so the later test returns
                    ' Nothing.
                    For Each MyForm In MyFormCollection
                        MyType = MyForm.[GetType]().GetInterface(GetType(CM.IImageList).FullName)

                        If MyType IsNot Nothing Then
                            Exit For
                        End If
                    Next
                End If

                If MyType IsNot Nothing Then
                    Return CType(MyForm, CM.IImageList).ImageList24

                Else
                    Return Nothing

                End If
            End Get
        End Property

        Public Property CanFireEvents As Boolean Implements CS.IQuery.CanFireEvents


        Public ReadOnly Property QueryDataSource() As CS.DataSource Implements CS.IQuery.QueryDataSource
            Get
                Return mvarDataSource
            End Get
        End Property
        Public ReadOnly Property QueryType As CS.QueryTypeEnum Implements CS.IQueryPivot.QueryType, CS.IQuery.QueryType
            Get
                Return CS.QueryTypeEnum.Pivot
            End Get
        End Property
        Public Property QueryUsageMode() As QueryUsageMode Implements CS.IQueryPivot.QueryUsageMode, CS.IQuery.QueryUsageMode
            Get
                Return mvarUsageMode
            End Get
            Set(ByVal MyMode As QueryUsageMode)
                Dim mvarSetProperty As Boolean

                ' The field is written only when the mode actually changes; setting the current
                ' mode again leaves everything as it was.
                mvarSetProperty = mvarUsageMode <> MyMode

                If mvarSetProperty Then
                    mvarUsageMode = MyMode

                End If
            End Set
        End Property
        ''' <summary>
        ''' The MDX the table runs, in which a parameter picks its text: its parser builder's, else its pivot data's;
        ''' empty in the designer.
        ''' </summary>
        Public ReadOnly Property CommandText() As String Implements CS.IQueryPivot.CommandText, CS.IQuery.CommandText
            Get
                If DesignMode Then
                    Return String.Empty
                ElseIf mvarParserBuilder IsNot Nothing AndAlso Not String.IsNullOrEmpty(CStr(mvarParserBuilder)) Then
                    Return CStr(mvarParserBuilder)
                ElseIf mvarPivotData IsNot Nothing Then
                    Return mvarPivotData.OrginalMdx
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property PivotParameters As CS.PivotParameters Implements CS.IQueryPivot.PivotParameters, CS.IQuery.PivotParameters
            Get
                ' Created on first read and kept in the field, so every later caller gets the same
                ' instance and changes made through it persist.
                If mvarPivotParameters Is Nothing Then
                    mvarPivotParameters = New CS.PivotParameters
                End If

                Return mvarPivotParameters
            End Get
        End Property
        ''' <summary>
        ''' Does nothing at this level; a derived class overrides it to run the parameters.
        ''' </summary>
        Public Overridable Sub ExecuteParameters() Implements CS.IQueryPivot.ExecuteParameters, CS.IQuery.ExecuteParameters

        End Sub

        Public ReadOnly Property SmartTable() As COD.SmartTable
            Get
                Return mvarSmartTable
            End Get
        End Property
        ''' <summary>
        ''' Uses the same Container-then-FindForm lookup as ImageList24, without the open-forms
        ''' search. It returns False when no host implements ISuperToolTip.
        ''' </summary>
        Public Property ShowToolTips As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
            Get
                Dim MyForm As Form
                Dim MyType As Type

                If MyBase.Container IsNot Nothing Then
                    MyType = MyBase.Container.[GetType]().GetInterface(GetType(CM.ISuperToolTip).FullName)
                End If

                If MyType IsNot Nothing Then
                    'The Container knows about the ISuperToolTip
                    MyForm = CType(MyBase.Container, Form)

                ElseIf Me.FindForm IsNot Nothing Then
                    MyForm = Me.FindForm

                    MyType = MyForm.[GetType]().GetInterface(GetType(CM.ISuperToolTip).FullName)
                Else

                    Return False

                End If

                If MyType IsNot Nothing Then
                    'The form container implements the ISuperToolTip
                    Return CType(MyForm, CM.ISuperToolTip).ShowToolTips

                Else
                    Return False

                End If
            End Get
            Set(ByVal MyValue As Boolean)

            End Set
        End Property

        ''' <summary>
        ''' Resolves the tooltip component through the same host lookup as ShowToolTips and returns
        ''' Nothing when no host implements ISuperToolTip.
        ''' </summary>
        Public ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
            Get
                Dim MyForm As Form
                Dim MyType As Type

                If MyBase.Container IsNot Nothing Then
                    MyType = MyBase.Container.[GetType]().GetInterface(GetType(CM.ISuperToolTip).FullName)
                End If

                If MyType IsNot Nothing Then
                    'The Container knows about the ISuperToolTip
                    MyForm = CType(MyBase.Container, Form)

                ElseIf Me.FindForm IsNot Nothing Then
                    MyForm = Me.FindForm

                    MyType = MyForm.[GetType]().GetInterface(GetType(CM.ISuperToolTip).FullName)
                Else

                    Return Nothing

                End If

                If MyType IsNot Nothing Then
                    'The form container implements the ISuperToolTip
                    Return CType(MyForm, CM.ISuperToolTip).C1SuperTooltip
                Else
                    Return Nothing

                End If
            End Get
        End Property
        ''' <summary>
        ''' Resolves the license through the Container-then-FindForm lookup. When no host implements
        ''' ILicense, it returns LicenseEnum.None, so callers get a value and never Nothing.
        ''' </summary>
        Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum Implements Cydalio.Common.ILicense.License
            Get
                Dim MyForm As Form
                Dim MyType As Type

                If MyBase.Container IsNot Nothing Then
                    MyType = MyBase.Container.[GetType]().GetInterface(GetType([Cydalio].[Common].ILicense).FullName)
                End If

                If MyType IsNot Nothing Then
                    'The Container knows about the ILicense
                    MyForm = CType(MyBase.Container, Form)

                ElseIf Me.FindForm IsNot Nothing Then
                    MyForm = Me.FindForm

                    MyType = MyForm.[GetType]().GetInterface(GetType([Cydalio].[Common].ILicense).FullName)
                Else

                    Return CMC.LicenseEnum.None

                End If

                If MyType IsNot Nothing Then
                    'The form container implements the ILicense
                    Return CType(MyForm, CM.ILicense).License
                Else
                    Return CMC.LicenseEnum.None

                End If
            End Get
        End Property

        ''' <summary>
        ''' Builds the smallest report layout: one sheet named "Sheet 1" for the given solution,
        ''' holding one group, which holds one panel that wraps this grid under its control name
        ''' with index 0.
        ''' </summary>
        Public Overridable Function GetReportSheetTypes(MySolution As Solution, Optional myDirection As PanelDirection = PanelDirection.Vertical) As ReportSheetTypes Implements INewWindow.GetReportSheetTypes
            Dim myPanelType As New ReportPanelType(Me.Name, Me, "PowerPanel 1", 0)
            Dim myGroupType As New ReportGroupType("Group 1")
            Dim mySheetType As New ReportSheetType("Sheet 1", MySolution)
            Dim myReportSheetTypes As ReportSheetTypes

            myGroupType.ReportPanelTypes.Add(myPanelType)
            mySheetType.ReportGroupTypes.Add(myGroupType)

            myReportSheetTypes = New ReportSheetTypes
            myReportSheetTypes.Add(mySheetType)

            Return myReportSheetTypes
        End Function

        Public Property StartRow As Integer Implements CS.IQueryPivot.StartRow
            Get
                ' A negative stored value is clamped on read and written back. For example, after
                ' StartRow = -3 the getter returns 0 and the field becomes 0, so the grid never
                ' starts before row zero.
                If mvarStartRow < 0 Then
                    mvarStartRow = 0
                End If

                Return mvarStartRow
            End Get
            Set(ByVal MyValue As Integer)
                mvarStartRow = MyValue
            End Set
        End Property
        Public Property StartColumn As Integer Implements CS.IQueryPivot.StartColumn
            Get
                ' The same clamp as StartRow: for example, a stored -1 is read back as 0 and the
                ' field is reset to 0.
                If mvarStartColumn < 0 Then
                    mvarStartColumn = 0
                End If

                Return mvarStartColumn
            End Get
            Set(ByVal MyValue As Integer)
                mvarStartColumn = MyValue
            End Set
        End Property

        Public ReadOnly Property PivotStyles As COD.PivotStyles Implements COD.IPivotStyle.PivotStyles
            Get
                ' The style collection is created the first time it is read, so callers never
                ' receive Nothing.
                If mvarPivotStyles Is Nothing Then mvarPivotStyles = New COD.PivotStyles()

                Return mvarPivotStyles
            End Get

        End Property

    End Class


End Namespace
