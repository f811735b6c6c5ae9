' Holds the display settings that a PivotTable uses for snapshot cells: a snapshot type, an icon
' style, and foreground and background colours for positive, negative and none values. The pivot
' table is passed in once at construction and shared by every setter. Each setter stores the new
' value and, only when it differs from the old one, brackets the change in BeginUpdate and
' EndUpdate on that table. The Icons setter also calls DisplaySnapshotImage inside that bracket.
Namespace Win.OLAP
Public Class SnapShotSetter
    ''' <summary>
    ''' Three Fore/Back pairs, one per value case: positive, negative and none.
    ''' </summary>
    Private mvarPositiveFore As Color
    Private mvarPositiveBack As Color
    Private mvarNegativeFore As Color
    Private mvarNegativeBack As Color
    Private mvarNoneFore As Color
    Private mvarNoneBack As Color
    Private mvarPivotTable As PivotTable
    Private mvarType As SnapShotSetterType
    Private mvarIcons As SnapshotSimpleIcons
    ''' <summary>
    ''' Stays False until Icons is first assigned, so the first assignment always counts as a
    ''' change.
    ''' </summary>
    Private mvarIconInitialised As Boolean
    ''' <summary>
    ''' Sets the defaults: white on green for positive, white on red for negative, black on white
    ''' for none. MyPivotTable must not be Nothing, because any changed setter calls into it.
    ''' </summary>
    Public Sub New(ByVal MyPivotTable As PivotTable)
        mvarPivotTable = MyPivotTable
        mvarType = SnapShotSetterType.Simple
        mvarPositiveFore = Color.White
        mvarNoneFore = Color.Black
        mvarNegativeFore = Color.White
        mvarPositiveBack = Color.Green
        mvarNegativeBack = Color.Red
        mvarNoneBack = Color.White
        mvarIcons = SnapshotSimpleIcons.Cylinder
        mvarIconInitialised = False
    End Sub
    Public Property Type() As SnapShotSetterType
        Get
            Return mvarType
        End Get
        Set(ByVal value As SnapShotSetterType)
            Dim bChanged As Boolean
            ' The value is stored either way; the table is only touched when it actually changed.
            bChanged = (mvarType <> value)
            mvarType = value
            If bChanged = True Then
                mvarPivotTable.BeginUpdate()
                mvarPivotTable.EndUpdate()
            End If
        End Set
    End Property
    Public Property Icons() As SnapshotSimpleIcons
        Get
            Return mvarIcons
        End Get
        Set(ByVal value As SnapshotSimpleIcons)
            Dim bChanged As Boolean
            ' The first assignment skips the comparison, so setting Cylinder over the Cylinder
            ' default still runs DisplaySnapshotImage once.
            If mvarIconInitialised = False Then
                bChanged = True
            Else
                bChanged = (mvarIcons <> value)
                mvarIcons = value
            End If
            mvarIconInitialised = True
            ' Assigns here too, because the first-time branch above does not store the value.
            If bChanged = True Then : mvarIcons = value
                mvarPivotTable.BeginUpdate()
                ' Only Icons asks the table to redisplay its snapshot image; the colour and type
                ' setters only run BeginUpdate and EndUpdate.
                mvarPivotTable.DisplaySnapshotImage()
                mvarPivotTable.EndUpdate()
            End If
        End Set
    End Property

    Public ReadOnly Property PivotTable() As PivotTable
        Get
            Return mvarPivotTable
        End Get
    End Property

    Public Property PositiveFore() As Color
        Get
            Return mvarPositiveFore
        End Get
        Set(ByVal value As Color)
            Dim bChanged As Boolean
            ' Color.Equals compares more than the ARGB values, so assigning Color.FromArgb(255,
            ' 255, 255) over the default Color.White still counts as a change.
            bChanged = mvarPositiveFore.Equals(value) = False
            mvarPositiveFore = value
            If bChanged = True Then
                mvarPivotTable.BeginUpdate()
                mvarPivotTable.EndUpdate()
            End If
        End Set
    End Property

    Public Property PositiveBack() As Color
        Get
            Return mvarPositiveBack
        End Get
        Set(ByVal value As Color)
            Dim bChanged As Boolean
            bChanged = mvarPositiveBack.Equals(value) = False
            mvarPositiveBack = value
            If bChanged = True Then
                mvarPivotTable.BeginUpdate()
                mvarPivotTable.EndUpdate()
            End If
        End Set
    End Property

    Public Property NegativeFore() As Color
        Get
            Return mvarNegativeFore
        End Get
        Set(ByVal value As Color)
            Dim bChanged As Boolean
            ' Same rule as PositiveFore: an equal-looking colour built another way still triggers
            ' the update.
            bChanged = mvarNegativeFore.Equals(value) = False
            mvarNegativeFore = value
            If bChanged = True Then
                mvarPivotTable.BeginUpdate()
                mvarPivotTable.EndUpdate()
            End If
        End Set
    End Property

    Public Property NegativeBack() As Color
        Get
            Return mvarNegativeBack
        End Get
        Set(ByVal value As Color)
            Dim bChanged As Boolean
            bChanged = mvarNegativeBack.Equals(value) = False
            mvarNegativeBack = value
            If bChanged = True Then
                mvarPivotTable.BeginUpdate()
                mvarPivotTable.EndUpdate()
            End If
        End Set
    End Property

    Public Property NoneFore() As Color
        Get
            Return mvarNoneFore
        End Get
        Set(ByVal value As Color)
            Dim bChanged As Boolean
            bChanged = mvarNoneFore.Equals(value) = False
            mvarNoneFore = value
            If bChanged = True Then
                mvarPivotTable.BeginUpdate()
                mvarPivotTable.EndUpdate()
            End If
        End Set
    End Property

    Public Property NoneBack() As Color
        Get
            Return mvarNoneBack
        End Get
        Set(ByVal value As Color)
            Dim bChanged As Boolean
            ' This is the last colour setter, and it follows the same pattern: store the value,
            ' then update the table only on a change.
            bChanged = mvarNoneBack.Equals(value) = False
            mvarNoneBack = value
            If bChanged = True Then
                mvarPivotTable.BeginUpdate()
                mvarPivotTable.EndUpdate()
            End If
        End Set
    End Property

End Class
End Namespace
