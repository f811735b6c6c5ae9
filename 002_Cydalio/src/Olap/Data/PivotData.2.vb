' Holds the shape of a pivot query: the source MDX with line breaks removed, a cube name built
' from the FROM clause, flags for where measures sit, and row and column counts. MeasureAxis and
' GetFixedColumnCount both read PivotAxes, where index 0 is checked for column measures and index
' 1 is the row axis. CleanUp empties the filters and each axis's hierarchies but keeps the axes.
' GetFixedColumnCount returns 0 until ChangeCube has supplied a cube.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common

Namespace Olap.Data
Partial Public Class PivotData
  Implements IPivotData

#Region " Private State Variables "

#End Region

#Region " Properties "
  ''' <summary>
  ''' The getter turns a stored Nothing into "". The setter ignores Nothing or "", so such an
  ''' assignment keeps the previous text.
  ''' </summary>
  Public Property OrginalMdx() As String Implements IPivotCommand.OrginalMdx
    Get
      If String.IsNullOrEmpty(mvarOrginalMdx) Then
        mvarOrginalMdx = String.Empty
      End If
      Return mvarOrginalMdx
    End Get
    Set(Value As String)
      If Not String.IsNullOrEmpty(value) Then
        mvarOrginalMdx = value
        mvarOrginalMdx = mvarOrginalMdx.Trim()
        ' Breaks and tabs are removed rather than replaced by spaces, so "a" & vbCrLf & "b"
        ' becomes "ab".
        mvarOrginalMdx = mvarOrginalMdx.Replace(vbCrLf, "")
        mvarOrginalMdx = mvarOrginalMdx.Replace(vbCr, "")
        mvarOrginalMdx = mvarOrginalMdx.Replace(vbLf, "")
        mvarOrginalMdx = mvarOrginalMdx.Replace(vbCr, "")
        mvarOrginalMdx = mvarOrginalMdx.Replace(vbTab, "")
        mvarOrginalMdx = mvarOrginalMdx.Trim()
      End If
    End Set
  End Property
  ''' <summary>
  ''' Text starting with "(" is returned as is, and any other FROM text gets brackets, so "Sales"
  ''' gives "[Sales]". Nothing or "" gives "".
  ''' </summary>
  Public ReadOnly Property CubeName() As String
    Get
      Dim lvarCubeName As String
      lvarCubeName = String.Empty
      If mvarFromClause Is Nothing Then
        lvarCubeName = String.Empty
      ElseIf mvarFromClause = "" Then
        lvarCubeName = String.Empty
      Else
        lvarCubeName = mvarFromClause
        ' InStr is 1-based, so 1 means the text starts with "(".
        If InStr(lvarCubeName, "(", CompareMethod.Binary) = 1 Then
          lvarCubeName = lvarCubeName
        Else
          lvarCubeName = "[" & lvarCubeName & "]"
        End If
      End If
      Return lvarCubeName
    End Get
  End Property
  Public Property MeasureNotSpecified As Boolean Implements IPivotData.MeasureNotSpecified
    Get
      Return mvarMeasureNotSpecified
    End Get
    Set
      mvarMeasureNotSpecified = Value
    End Set
  End Property
  Public Property MeasureInFilter() As Boolean Implements IPivotData.MeasureInFilter
    Get
      Return mvarMeasureInFilter
    End Get
    Set(ByVal Value As Boolean)
      mvarMeasureInFilter = Value
    End Set
  End Property
  '
  ' This stores all the members on any axes with their definitions for measures 
  ' on columnshelf
  '
  Public ReadOnly Property PivotWithMembers() As PivotWithMembers Implements IPivotData.PivotWithMembers
    Get
      ' The collection is created on first read, so callers never get Nothing.
      If mvarPivotWithMembers Is Nothing Then
        mvarPivotWithMembers = New PivotWithMembers
      End If
      Return mvarPivotWithMembers
    End Get
  End Property
  Public ReadOnly Property MeasurePosition() As MeasurePositionEnum Implements IPivotData.MeasurePosition
    Get
      Return mvarMeasurePosition
    End Get
  End Property
  ''' <summary>
  ''' The checks run in a fixed order: filter flag, then axis 0 (column), then axis 1 (row). With
  ''' fewer axes the missing checks stay False, which gives AxisIndexUndefined.
  ''' </summary>
  Public ReadOnly Property MeasureAxis() As PivotAxisIndex Implements IPivotData.MeasureAxis
    Get
      Dim lvarFixedColumns As Boolean
      Dim lvarFixedRows As Boolean
      If Me.MeasureInFilter Then
        Return PivotAxisIndex.AxisIndexFilter
      End If
      If Me.PivotAxes.Count > 0 Then
        lvarFixedColumns = Me.PivotAxes(0).IsMeasuresDefined
      End If
      If lvarFixedColumns Then
        Return PivotAxisIndex.AxisIndexColumn
      End If
      If Me.PivotAxes.Count > 1 Then
        lvarFixedRows = Me.PivotAxes(1).IsMeasuresDefined
      End If
      If lvarFixedRows Then
        Return PivotAxisIndex.AxisIndexRow
      Else
        Return PivotAxisIndex.AxisIndexUndefined
      End If
    End Get
  End Property

#End Region

#Region " Methods "

  ''' <summary>
  ''' A Nothing argument is ignored and the current cube is kept.
  ''' </summary>
  Public Sub ChangeCube(ByRef MyCube As Cube)

    If Not MyCube Is Nothing Then
      mvarCube = MyCube
    End If
  End Sub
  ''' <summary>
  ''' Any exception is caught and dropped, so a failure partway through leaves the collections
  ''' partly cleared.
  ''' </summary>
  Public Sub CleanUp()
    Dim lvarError As Exception
    Try
      If Me.PivotFilters IsNot Nothing AndAlso Me.PivotFilters.Count > 0 Then
        Me.PivotFilters.Clear()
      End If
      If Me.PivotAxes IsNot Nothing AndAlso Me.PivotAxes.Count > 0 Then
        For Each lvarPivotAxis As PivotAxis In Me.PivotAxes
          lvarPivotAxis.PivotHierarchies.Clear()
        Next
      End If
    Catch ex As Exception
      lvarError = ex
    End Try

  End Sub
  Public Property FixedRowCount() As Integer
    Get
      Return mvarFixedRowCount
    End Get
    Set(ByVal Value As Integer)
      mvarFixedRowCount = Value
    End Set
  End Property
  Public Property RowCount() As Integer
    Get
      Return mvarRowCount
    End Get
    Set(ByVal Value As Integer)
      mvarRowCount = Value
    End Set
  End Property
  Public Property FixedColumnCount() As Integer
    Get
      Return mvarFixedColumnCount
    End Get
    Set(ByVal Value As Integer)
      mvarFixedColumnCount = Value
    End Set
  End Property
  Public Property ColumnCount() As Integer
    Get
      Return mvarColumnCount
    End Get
    Set(ByVal Value As Integer)
      mvarColumnCount = Value
    End Set
  End Property
  ''' <summary>
  ''' Uses the stored counts, not the fixed ones: 4 columns and 25 rows give 100.
  ''' </summary>
  Public ReadOnly Property CellCount() As Integer
    Get
      Return Me.mvarColumnCount * mvarRowCount
    End Get
  End Property
  ''' <summary>
  ''' Without a cube the result is 0. Otherwise the start value is the number of levels across the
  ''' row-axis hierarchies: levels of 2 and 1 give 3.
  ''' </summary>
  Public Function GetFixedColumnCount(Optional ByVal MyCheckHierarchyDisplayMode As Boolean = True) As Integer
    Dim lvarCount As Integer
    Dim lvarPivotHierarchy As PivotHierarchy
    Dim lvarPivotLevel As PivotLevel
    Dim lvarDisplayModeChecked As Boolean
    '
    ' Set up defaults
    '
    lvarCount = 0
    If mvarCube Is Nothing Then
      GetFixedColumnCount = lvarCount
    Else
      If Me.PivotAxes.Count > 1 AndAlso Me.PivotAxes(1).PivotHierarchies.Count > 0 Then
        For Each lvarPivotHierarchy In Me.PivotAxes(1).PivotHierarchies
          lvarCount += lvarPivotHierarchy.PivotLevels.Count
        Next
      End If
      lvarDisplayModeChecked = MyCheckHierarchyDisplayMode
      ' With the check on, the level total is replaced by the MemberCount of the last level
      ' visited, plus one. If that last level has 4 members, the result is 5.
      If lvarDisplayModeChecked Then
        If Me.PivotAxes.Count > 1 AndAlso Me.PivotAxes(1).PivotHierarchies.Count > 0 Then
          For Each lvarPivotHierarchy In Me.PivotAxes(1).PivotHierarchies
            For Each lvarPivotLevel In lvarPivotHierarchy.PivotLevels
              lvarCount = lvarPivotLevel.MemberCount
            Next
          Next
          ' A negative MemberCount skips the increment and is returned unchanged.
          If lvarCount >= 0 Then
            lvarCount += 1
          End If
        End If
      End If
      ' A zero count, such as no row hierarchies with the check off, is reported as 1.
      If lvarCount = 0 Then
        GetFixedColumnCount = 1
      Else
        GetFixedColumnCount = lvarCount
      End If
    End If
  End Function
#End Region

End Class
End Namespace
