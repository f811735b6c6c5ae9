' The grid finds the objects it works with through the form that hosts it. Each lookup property
' calls FindForm, uses reflection to check whether that form's type implements a given interface,
' and if it does, casts the form and reads the object from it; otherwise it returns Nothing. The
' image list lookup also falls back to scanning the application's open forms. Pivot styles are
' created on first read and reused after that. Most query interface members are empty or return
' fixed values, so the grid reports itself as a panel query with no data source, command text or
' parameters.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data

Namespace Win.OLAP

    Partial Public MustInherit Class PowerPanelsGrid
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements IImageList, ISuperToolTip, IColorSchema, Cydalio.Solutions.IQuery, ILicense, IRemoveFromOwner, IPivotStyle

#Region " Public Properties"

        ''' <summary>
        ''' The hosting form is tried first. If FindForm returns Nothing, or that form lacks
        ''' IImageList, every open form is scanned in OpenForms order and the first one implementing
        ''' IImageList supplies the images, so two such forms can give different results depending
        ''' on which opened first.
        ''' </summary>
        Public ReadOnly Property ImageList24() As Windows.Forms.ImageList Implements IImageList.ImageList24
            Get
                Dim MyImageList As Windows.Forms.ImageList
                Dim MyParentForm As Windows.Forms.Form
                Dim MyForms As Windows.Forms.FormCollection
                Dim MyTypeInterface As System.Type
                Dim MyFormInterface As System.Type
                Dim bCanCast As Boolean

                MyParentForm = Me.FindForm
                bCanCast = Not MyParentForm Is Nothing

                If bCanCast Then
                    ' GetInterface is given the interface's full name from Type.ToString, so the
                    ' match is by name. The non-Nothing and IsInterface checks must both pass
                    ' before the CType below is attempted.
                    MyTypeInterface = MyParentForm.GetType.GetInterface(GetType(IImageList).ToString)
                    bCanCast = (Not MyTypeInterface Is Nothing) AndAlso MyTypeInterface.IsInterface
                End If

                If bCanCast Then
                    MyImageList = CType(MyParentForm, IImageList).ImageList24
                Else
                    MyForms = Windows.Forms.Application.OpenForms
                    ' With no open forms the loop is skipped and the property falls through to
                    ' return Nothing.
                    bCanCast = (Not MyForms Is Nothing) AndAlso MyForms.Count > 0
                    If bCanCast Then
                        ' MyParentForm is reused as the loop variable. The Return inside the loop
                        ' stops the scan at the first match.
                        For Each MyParentForm In MyForms
                            MyFormInterface = MyParentForm.GetType.GetInterface(GetType(IImageList).ToString)
                            bCanCast = (Not MyFormInterface Is Nothing) AndAlso MyFormInterface.IsInterface
                            If bCanCast Then
                                MyImageList = CType(MyParentForm, IImageList).ImageList24
                                Return MyImageList
                            End If
                        Next
                    End If
                    ' Reached only when no open form implements IImageList.
                    MyImageList = Nothing
                End If

                Return MyImageList
            End Get
        End Property

        Private mvarType As PowerPanelsGridType

        Public ReadOnly Property Type() As PowerPanelsGridType
            Get
                Return Me.mvarType
            End Get
        End Property

        ''' <summary>
        ''' Unlike ImageList24, this lookup has no fallback to other open forms. A grid that is not
        ''' yet placed on a form, or whose form lacks IRankTrendTableEvents, gets Nothing.
        ''' </summary>
        Public ReadOnly Property RankTrendTable() As RankTrendTable
            Get
                Dim MyParentForm As Windows.Forms.Form
                Dim MyRankTrendEvents As IRankTrendTableEvents
                Dim MyTypeInterface As System.Type
                Dim bCanCast As Boolean
                Dim MyRankTrendTable As RankTrendTable

                MyParentForm = Me.FindForm

                If Not MyParentForm Is Nothing Then
                    MyTypeInterface = MyParentForm.GetType.GetInterface(GetType(IRankTrendTableEvents).ToString)
                    If Not MyTypeInterface Is Nothing Then
                        ' bCanCast starts as False and becomes True only when the form exists and
                        ' the interface lookup returns an interface type.
                        If MyTypeInterface.IsInterface Then bCanCast = True
                    End If
                End If

                If bCanCast Then
                    MyRankTrendEvents = CType(MyParentForm, IRankTrendTableEvents)
                    MyRankTrendTable = MyRankTrendEvents.RankTrendTable
                Else
                    MyRankTrendTable = Nothing
                End If

                Return MyRankTrendTable
            End Get
        End Property

        ''' <summary>
        ''' This follows the same form-only lookup as RankTrendTable, but through IPivotTableEvents.
        ''' Callers must handle Nothing when the grid is not hosted.
        ''' </summary>
        Public ReadOnly Property PivotTable() As PivotTable
            Get
                Dim MyParentForm As Windows.Forms.Form
                Dim MyEvents As IPivotTableEvents
                Dim MyTypeInterface As System.Type
                Dim bCanCast As Boolean
                Dim MyPivotTable As PivotTable

                MyParentForm = Me.FindForm

                If Not MyParentForm Is Nothing Then
                    MyTypeInterface = MyParentForm.GetType.GetInterface(GetType(IPivotTableEvents).ToString)
                    If Not MyTypeInterface Is Nothing Then
                        If MyTypeInterface.IsInterface Then bCanCast = True
                    End If
                End If

                If bCanCast Then
                    MyEvents = CType(MyParentForm, IPivotTableEvents)
                    MyPivotTable = MyEvents.PivotTable
                Else
                    MyPivotTable = Nothing
                End If

                Return MyPivotTable
            End Get
        End Property

        ''' <summary>
        ''' This is the same form-only pattern, using the segmentation events interface. The result
        ''' is Nothing whenever the hosting form is missing or does not implement that interface.
        ''' </summary>
        Public ReadOnly Property SegmentationControl() As Cydalio.BIAnalysis.Segmentation.SegmentationControl
            Get
                Dim MyParentForm As Windows.Forms.Form
                Dim MySegmentationEvents As Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
                Dim MyTypeInterface As System.Type
                Dim bCanCast As Boolean
                Dim MySegmentationControl As Cydalio.BIAnalysis.Segmentation.SegmentationControl

                MyParentForm = Me.FindForm

                If Not MyParentForm Is Nothing Then
                    MyTypeInterface = MyParentForm.GetType.GetInterface(GetType(Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents).ToString)
                    If Not MyTypeInterface Is Nothing Then
                        If MyTypeInterface.IsInterface Then bCanCast = True
                    End If
                End If

                If bCanCast Then
                    MySegmentationEvents = CType(MyParentForm, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents)
                    MySegmentationControl = MySegmentationEvents.SegmentationControl
                Else
                    MySegmentationControl = Nothing
                End If

                Return MySegmentationControl
            End Get
        End Property

        Private mvarPivotStyles As PivotStyles

        Public ReadOnly Property PivotStyles() As PivotStyles Implements IPivotStyle.PivotStyles
            Get
                ' The PivotStyles instance is created on first access and then the same instance
                ' is returned on every later read.
                If mvarPivotStyles Is Nothing Then
                    mvarPivotStyles = New PivotStyles
                End If
                Return mvarPivotStyles
            End Get
        End Property

#End Region

#Region " Query"

        ''' <summary>
        ''' This field is Protected, so derived classes can change the flag directly without going
        ''' through CanFireEvents.
        ''' </summary>
        Protected mvarCanFireEvents As Boolean
        Public Property CanFireEvents() As Boolean Implements Cydalio.Solutions.IQuery.CanFireEvents
            Get
                Return mvarCanFireEvents
            End Get
            Set(ByVal MyValue As Boolean)
                mvarCanFireEvents = MyValue
            End Set
        End Property

        ''' <summary>
        ''' This is a no-op, so cancelling has no effect on this grid.
        ''' </summary>
        Public Sub CancelQuery() Implements Cydalio.Solutions.IQuery.CancelQuery

        End Sub

        Public Sub ChangeDataSource(ByVal MyDataSource As DataSource) Implements Cydalio.Solutions.IQuery.ChangeDataSource

        End Sub

        ''' <summary>
        ''' The body is empty, so the call always returns the default False and leaves
        ''' MyPivotParameter untouched.
        ''' </summary>
        Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements Cydalio.Solutions.IQuery.ChangeValue

        End Function

        ''' <summary>
        ''' The base returns an empty string. Derived grids can override it to supply real command
        ''' text.
        ''' </summary>
        Public Overridable ReadOnly Property CommandText() As String Implements Cydalio.Solutions.IQuery.CommandText
            Get
                Return String.Empty
            End Get
        End Property

        Public Sub ExecuteParameters() Implements Cydalio.Solutions.IQuery.ExecuteParameters

        End Sub

        ''' <summary>
        ''' There is no Return, so the getter always yields the Boolean default, False.
        ''' </summary>
        Public ReadOnly Property IsExecuting() As Boolean Implements Cydalio.Solutions.IQuery.IsExecuting
            Get

            End Get
        End Property

        Public ReadOnly Property PivotParameters() As PivotParameters Implements Cydalio.Solutions.IQuery.PivotParameters
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' The base returns Nothing. Derived grids can override it to expose a data source.
        ''' </summary>
        Public Overridable ReadOnly Property QueryDataSource() As DataSource Implements Cydalio.Solutions.IQuery.QueryDataSource
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' The value is fixed, so every instance reports itself as a panel query regardless of its
        ''' Type.
        ''' </summary>
        Public ReadOnly Property QueryType() As QueryTypeEnum Implements Cydalio.Solutions.IQuery.QueryType
            Get
                Return QueryTypeEnum.Panel
            End Get
        End Property

        ''' <summary>
        ''' This is an auto-implemented property: its value is only stored and returned, with no
        ''' side effects.
        ''' </summary>
        Public Property QueryUsageMode() As QueryUsageMode Implements Cydalio.Solutions.IQuery.QueryUsageMode

        ''' <summary>
        ''' This does nothing with MySource. MyIncludeAll defaults to True when omitted.
        ''' </summary>
        Public Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements Cydalio.Solutions.IQuery.SaveQuery

        End Sub

#End Region

    End Class

End Namespace
