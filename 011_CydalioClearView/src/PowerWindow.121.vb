' Part of the ribbon form PowerWindow that nests a private holder of ten ribbon gradient colours,
' plus several public enums and one delegate. The holder keeps inside, fill and border colours as
' numbered top and bottom pairs. It takes them through its constructor or its properties, and
' Dispose blanks them to Color.Empty. The enums name data sections of a rank analysis, data
' sections of an OLAP report, and selectable parts of a 2D or 3D graph. SaveObject is a callback
' shape whose data and solution arguments travel by reference.
Imports C1.Win.C1Ribbon

Partial Public Class PowerWindow
    Inherits C1RibbonForm

#Region " Interfaces "

#Region " Pivot Graph "

    ''' <summary>
    ''' Only holds colour values and does no drawing; all of its state is Color structures, so
    ''' Dispose has nothing to release beyond resetting them.
    ''' </summary>
    Private Class RibbonGradientColors
        Implements IDisposable

        Public Sub New()
            Me.mvarInsideTop1 = Color.Empty
            Me.mvarInsideTop2 = Color.Empty
            Me.mvarInsideBottom1 = Color.Empty
            Me.mvarInsideBottom2 = Color.Empty
            Me.mvarFillTop1 = Color.Empty
            Me.mvarFillTop2 = Color.Empty
            Me.mvarFillBottom1 = Color.Empty
            Me.mvarFillBottom2 = Color.Empty
            Me.mvarBorder1 = Color.Empty
            Me.mvarBorder2 = Color.Empty
        End Sub

        ''' <summary>
        ''' Arguments are positional and all of type Color, in field order: four inside, four fill,
        ''' then two border colours, so swapping two of them compiles without warning.
        ''' </summary>
        Public Sub New(ByVal MyInsideTop1 As Color, ByVal MyInsideTop2 As Color, ByVal MyInsideBottom1 As Color, ByVal MyInsideBottom2 As Color, ByVal MyFillTop1 As Color, ByVal MyFillTop2 As Color, ByVal MyFillBottom1 As Color, ByVal MyFillBottom2 As Color, ByVal MyBorder1 As Color, ByVal MyBorder2 As Color)
            Me.mvarInsideTop1 = MyInsideTop1
            Me.mvarInsideTop2 = MyInsideTop2
            Me.mvarInsideBottom1 = MyInsideBottom1
            Me.mvarInsideBottom2 = MyInsideBottom2
            Me.mvarFillTop1 = MyFillTop1
            Me.mvarFillTop2 = MyFillTop2
            Me.mvarFillBottom1 = MyFillBottom1
            Me.mvarFillBottom2 = MyFillBottom2
            Me.mvarBorder1 = MyBorder1
            Me.mvarBorder2 = MyBorder2
        End Sub

        ''' <summary>
        ''' Every property below reads and writes its backing field directly with no checks, so any
        ''' Color, including Color.Empty, is accepted, even after Dispose.
        ''' </summary>
        Private mvarInsideTop1 As Color
        Public Property InsideTop1() As Color
            Get
                Return mvarInsideTop1
            End Get
            Set(ByVal Value As Color)
                mvarInsideTop1 = Value
            End Set
        End Property
        Private mvarInsideTop2 As Color
        Public Property InsideTop2() As Color
            Get
                Return mvarInsideTop2
            End Get
            Set(ByVal Value As Color)
                mvarInsideTop2 = Value
            End Set
        End Property
        Private mvarInsideBottom1 As Color
        Public Property InsideBottom1() As Color
            Get
                Return mvarInsideBottom1
            End Get
            Set(ByVal Value As Color)
                mvarInsideBottom1 = Value
            End Set
        End Property
        Private mvarInsideBottom2 As Color
        Public Property InsideBottom2() As Color
            Get
                Return mvarInsideBottom2
            End Get
            Set(ByVal Value As Color)
                mvarInsideBottom2 = Value
            End Set
        End Property


        Private mvarFillTop1 As Color
        Public Property FillTop1() As Color
            Get
                Return mvarFillTop1
            End Get
            Set(ByVal Value As Color)
                mvarFillTop1 = Value
            End Set
        End Property
        Private mvarFillTop2 As Color
        Public Property FillTop2() As Color
            Get
                Return mvarFillTop2
            End Get
            Set(ByVal Value As Color)
                mvarFillTop2 = Value
            End Set
        End Property
        Private mvarFillBottom1 As Color
        Public Property FillBottom1() As Color
            Get
                Return mvarFillBottom1
            End Get
            Set(ByVal Value As Color)
                mvarFillBottom1 = Value
            End Set
        End Property
        Private mvarFillBottom2 As Color
        Public Property FillBottom2() As Color
            Get
                Return mvarFillBottom2
            End Get
            Set(ByVal Value As Color)
                mvarFillBottom2 = Value
            End Set
        End Property

        Private mvarBorder1 As Color
        Public Property Border1() As Color
            Get
                Return mvarBorder1
            End Get
            Set(ByVal Value As Color)
                mvarBorder1 = Value
            End Set
        End Property
        Private mvarBorder2 As Color
        Public Property Border2() As Color
            Get
                Return mvarBorder2
            End Get
            Set(ByVal Value As Color)
                mvarBorder2 = Value
            End Set
        End Property


        ''' <summary>
        ''' Only Dispose reads this flag; the properties ignore it.
        ''' </summary>
        Private disposedValue As Boolean = False ' To detect redundant calls 

        ' IDisposable 
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' A second Dispose call finds the flag set and skips the reset, so repeated calls are
            ' harmless.
            If Not Me.disposedValue Then
                If disposing Then
                    Try

                        mvarInsideTop1 = Color.Empty
                        mvarInsideTop2 = Color.Empty
                        mvarInsideBottom1 = Color.Empty
                        mvarInsideBottom2 = Color.Empty

                        mvarFillTop1 = Color.Empty
                        mvarFillTop2 = Color.Empty
                        mvarFillBottom1 = Color.Empty
                        mvarFillBottom2 = Color.Empty

                        mvarBorder1 = Color.Empty
                        mvarBorder2 = Color.Empty
                    Catch ex As Exception

                    End Try
                End If
            End If
            ' Set outside the disposing branch, so Dispose(False) also marks the object disposed
            ' and a later Dispose(True) then leaves the colours untouched.
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' Do not change or add Overridable to these methods. 
        ' Put cleanup code in Dispose(ByVal disposing As Boolean). 
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

#End Region

#End Region


End Class


#Region " Public data rank analysis file types interface "

''' <summary>
''' Five rank-analysis data sections valued 0 to 4 in declaration order, so FilterData here is 4.
''' </summary>
Public Enum DataRankAnalyisEnum
    RowData
    StartMemberData
    EndMemberData
    MeasureData
    FilterData
End Enum

#End Region

#Region " Public data olap file types interface "

''' <summary>
''' Shares the names RowData and FilterData with DataRankAnalyisEnum but not their numbers:
''' FilterData is 2 here against 4 there, so mixing the two by integer picks the wrong section.
''' </summary>
Public Enum DataOlapReportEnum
    RowData
    ColumnData
    FilterData
    SubcubeData
    ValueData
End Enum

#End Region

#Region " Public graph selected style types "

''' <summary>
''' Matches PivotGraphSelectedStyleEnum one for one, Chart = 0 through Axis = 8. Changing one
''' list alone breaks any integer cast between the two.
''' </summary>
Public Enum PivotGraph3DSelectedStyleEnum
    Chart
    ChartArea
    PlotArea
    Legend
    Header
    Footer
    ChartLabels
    ColorSchema
    Axis
End Enum

''' <summary>
''' Example of the one-for-one match: CInt(PivotGraphSelectedStyleEnum.Legend) is 3, which casts
''' back to PivotGraph3DSelectedStyleEnum.Legend.
''' </summary>
Public Enum PivotGraphSelectedStyleEnum
    Chart
    ChartArea
    PlotArea
    Legend
    Header
    Footer
    ChartLabels
    ColorSchema
    Axis
End Enum

#End Region

#Region " Public delegates "

''' <summary>
''' The sender is passed by value, while data and solution are ByRef, so a handler can replace
''' either object and the caller sees the replacement.
''' </summary>
Public Delegate Sub SaveObject(ByVal MySender As Object, ByRef MyData As Object, ByRef MySolution As Cydalio.Solutions.Solution)

#End Region
