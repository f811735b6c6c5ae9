' Holds pivot-table settings and lazily built collections for the grid. Settings live in
' PivotProperties under the property's own name, and getters return a default when the entry or
' its value is missing. Setting UseServerFormatting also updates the parser builder and reruns the
' builder's default MDX so the grid shows the new formatting. The collection properties create
' their instance on first read, so they never return Nothing.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip

Imports Cydalio.Common
Imports Cydalio.Common.EnumStrings
Imports Cydalio.DBServer
Imports Cydalio.Math
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
    Inherits C1FlexGrid
    Implements IPivotTable
    Implements IQueryStatistics
    Implements IQueryHistory
    Implements IPivotTableStyle
    Implements ISuperToolTip
    Implements IColorSchema
    Implements IQuery
    Implements INewWindow
    Implements ILicense
    Implements IPivotProperty
    Implements IQueryPivot
    Implements ISparklineInfo
    Implements ILocalization
    Implements IImageList
    Implements IOlapInfo
    Implements IPivotStyle

#Region "  Fields  "

#End Region

#Region "  Public Properties  "

#Region "  Settings "

    Public Property UseGenerateInRowsColumns() As Boolean Implements Cydalio.Solutions.IQueryPivot.UseGenerateInRowsColumns
        Get
            Dim mvarProperty As PivotProperty
            Dim mvarHasValue As Boolean

            mvarProperty = Me.PivotProperties("UseGenerateInRowsColumns")

            ' An entry can exist with a Nothing value. Both cases count as unset, so CBool only
            ' ever sees a stored value.
            mvarHasValue = (Not mvarProperty Is Nothing AndAlso Not mvarProperty.Value Is Nothing)

            If Not mvarHasValue Then
                UseGenerateInRowsColumns = False
            Else
                ' The stored value is converted with CBool, so any value CBool accepts is turned
                ' into a Boolean here.
                UseGenerateInRowsColumns = CBool(mvarProperty.Value)
            End If
        End Get
        Set(ByVal value As Boolean)
            Me.PivotProperties.SetProperty("UseGenerateInRowsColumns", GetType(Boolean), value)

        End Set
    End Property

    ''' <summary>
    ''' Sort column index kept in PivotProperties as an Integer.
    ''' </summary>
    Public Property SortCol() As Integer
        Get
            Dim mvarProperty As PivotProperty
            Dim mvarReturnValue As Integer
            Dim mvarHasValue As Boolean

            mvarProperty = Me.PivotProperties("SortCol")

            mvarHasValue = (Not mvarProperty Is Nothing AndAlso Not mvarProperty.Value Is Nothing)

            If Not mvarHasValue Then
                ' When no column is stored, -1 is returned. For example, a fresh table reads -1,
                ' and after SortCol = 3 it reads 3.
                SortCol = -1
            Else
                mvarReturnValue = CInt(mvarProperty.Value)
                SortCol = mvarReturnValue
            End If
        End Get
        Set(ByVal value As Integer)
            Me.PivotProperties.SetProperty("SortCol", GetType(Integer), value)
        End Set
    End Property

    Public Property UseServerFormatting() As Boolean Implements Cydalio.Solutions.IQueryPivot.UseServerFormatting
        Get
            Dim mvarReturnValue As Boolean
            Dim mvarProperty As PivotProperty
            Dim mvarHasValue As Boolean

            mvarProperty = Me.PivotProperties("UseServerFormatting")

            mvarHasValue = (Not mvarProperty Is Nothing AndAlso Not mvarProperty.Value Is Nothing)

            If Not mvarHasValue Then
                UseServerFormatting = False
            Else
                mvarReturnValue = CBool(mvarProperty.Value)
                UseServerFormatting = mvarReturnValue
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim mvarReturnValue As String
            Dim bolExecuteQuery As Boolean

            ' Without a parser builder, the setter returns before storing anything, so the getter
            ' keeps reporting the earlier stored value or False.
            bolExecuteQuery = Not Me.ParserBuilder Is Nothing

            If Not bolExecuteQuery Then Exit Property

            ' The builder is updated before the property is recorded and before the query runs, so
            ' the rerun query uses the new formatting choice.
            Me.ParserBuilder.UseServerFormatting = value

            Me.PivotProperties.SetProperty("UseServerFormatting", GetType(Boolean), value)

            mvarReturnValue = mvarParserBuilder.DefaultMdx

            ' The query runs again only when the default MDX is non-empty. With no default query,
            ' the flag is stored but nothing is refreshed.
            bolExecuteQuery = Not String.IsNullOrEmpty(mvarReturnValue)

            If bolExecuteQuery Then
                Me.ExecuteQuery(mvarReturnValue)
            End If

        End Set
    End Property

    Public Property UserName() As String
        Get
            ' Nothing is normalised to an empty string and written back to the field, so callers
            ' can compare or concatenate without a null check.
            If String.IsNullOrEmpty(mvarUserName) Then mvarUserName = String.Empty
            UserName = mvarUserName
        End Get
        Set(ByVal value As String)
            mvarUserName = value
        End Set
    End Property

    Public Property Roles() As String
        Get
            ' Same normalisation as UserName: an unset value reads as an empty string, never
            ' Nothing.
            If String.IsNullOrEmpty(mvarRoles) Then mvarRoles = String.Empty
            Roles = mvarRoles
        End Get
        Set(ByVal value As String)
            mvarRoles = value
        End Set
    End Property

    Public ReadOnly Property IsDisplayAvailable() As Boolean
        Get
            ' Read-only here; the backing field is assigned elsewhere in the class.
            IsDisplayAvailable = mvarIsDisplayAvailable
        End Get
    End Property

    Public ReadOnly Property Selections() As ArrayList
        Get
            ' Created on first read and then reused, so callers add and remove selections on this
            ' shared list directly.
            If mvarSelections Is Nothing Then mvarSelections = New ArrayList

            Selections = mvarSelections
        End Get
    End Property

    Public ReadOnly Property ControlKeySelections() As ArrayList
        Get
            ' Kept apart from Selections, with the same lazy creation and a single shared
            ' instance.
            If mvarControlKeySelections Is Nothing Then mvarControlKeySelections = New ArrayList

            ControlKeySelections = mvarControlKeySelections
        End Get
    End Property

    Public ReadOnly Property CalculatedRowCols() As CalculatedRowCols
        Get
            ' Built on first access, so this property never returns Nothing.
            If mvarCalculatedRowCols Is Nothing Then mvarCalculatedRowCols = New CalculatedRowCols()

            CalculatedRowCols = mvarCalculatedRowCols
        End Get
    End Property

    Public ReadOnly Property FixedRowPivotRanges() As PivotRanges
        Get
            ' Row and column pivot ranges are held in separate lazily created collections, so they
            ' never share an instance.
            If mvarFixedRowPivotRanges Is Nothing Then mvarFixedRowPivotRanges = New PivotRanges

            Return mvarFixedRowPivotRanges
        End Get
    End Property

    Public ReadOnly Property FixedColPivotRanges() As PivotRanges
        Get
            If mvarFixedColPivotRanges Is Nothing Then mvarFixedColPivotRanges = New PivotRanges
            Return mvarFixedColPivotRanges
        End Get
    End Property

#End Region


#End Region

End Class

End Namespace
