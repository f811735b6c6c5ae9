' Holds one named property of a pivot member and can turn it into a user-defined calculated
' measure. The constructor ties the property to its owning PivotMember. Name, UniqueName and Value
' are plain stored fields that read back as empty strings rather than Nothing. Reading Measure
' walks from the member's level to its cube's measure level. It then builds a pipe-delimited IIf
' expression that yields the property value when the current member sits on a matching level, and
' stores that expression in the new measure's OlapProperties.
Imports Cydalio.Connectors.Olap
Namespace Olap.Data

Public Class PivotMemberProperty
    Implements IPivotMemberProperty


    ''' <summary>
    ''' Owner passed to the constructor and never checked; Measure dereferences it, so it must not
    ''' be Nothing when Measure is read.
    ''' </summary>
    Private mvarPivotMember As PivotMember
    Private mvarName As String
    Private mvarUniqueName As String
    Private mvarValue As Object

    Public ReadOnly Property PivotMember() As PivotMember Implements IPivotMemberProperty.PivotMember
        Get
            Return mvarPivotMember
        End Get
    End Property

    Public Sub New(ByVal MyPivotMember As PivotMember)
        mvarPivotMember = MyPivotMember
        mvarName = String.Empty
        mvarUniqueName = String.Empty
        mvarValue = Nothing
    End Sub

    ''' <summary>
    ''' Builds a new measure on every read. Returns Nothing when the member has no level, the cube
    ''' has no measure level, or that level has no server measure groups or an empty set of them.
    ''' </summary>
    Public ReadOnly Property Measure() As Cydalio.Connectors.Olap.Measure Implements IPivotMemberProperty.Measure
        Get

            'Create a New Calculated Measure, Because the Original
            'Measure may have been Already Used in a Calculation

            Dim MyMeasure As Cydalio.Connectors.Olap.Measure
            Dim MyMeasureLevel As Cydalio.Connectors.Olap.Level
            Dim MyExpression As String
            Dim MyMeasureGroup As MeasureGroup
            Dim MyArray() As String
            Dim i As Integer

            MyExpression = ""
            MyMeasure = Nothing
            MyMeasureLevel = Nothing

            If Me.PivotMember.Level Is Nothing Then
                Return MyMeasure
            End If

            MyMeasureLevel = Me.PivotMember.Level.Cube.MeasureLevel

            If MyMeasureLevel Is Nothing Then
                Return MyMeasure
            End If

            If MyMeasureLevel.ServerMeasureGroups Is Nothing Then
                Return MyMeasure
            End If

            If MyMeasureLevel.ServerMeasureGroups.Count <= 0 Then
                Return MyMeasure
            End If

            MyMeasureGroup = MyMeasureLevel.CreateInstance("Member Properties", MeasureGroupEnum.UserDefinedGroup)

            MyMeasure = New Cydalio.Connectors.Olap.Measure(MyMeasureGroup, MeasureScopeEnum.UserDefined)
            ' For a property named Color this gives the name and caption "Color (MP)" and the
            ' unique name "[Measures].[Color (MP)]".
            MyMeasure.Name = Me.Name & " (MP)"
            MyMeasure.UniqueName = "[Measures].[" & Me.Name & " (MP)]"
            MyMeasure.Caption = Me.Name & " (MP)"

            ' Parent-child hierarchies test every level of the hierarchy in turn; other
            ' hierarchies test only the member's own level.
            If Me.PivotMember.Level.Hierarchy.IsParentChildHierarchy Then

                ' With levels A and B this yields
                ' IIf|(|[H].CurrentMember.Level.Name="A",|[H].CurrentMember.Properties("N"),IIf|(|...="B",|...Properties("N"),
                ' so each later IIf becomes the else branch of the one before.
                For i = 0 To Me.PivotMember.Level.Hierarchy.Levels.Count - 1

                    If i > 0 Then
                        MyExpression &= ","
                    End If

                    ' Each level adds "IIf|(|<level test>,|<property>", and entries are joined by
                    ' commas. Only the last entry gets the fallback value, and every entry gets its
                    ' closing ")|" after the loop.
                    MyExpression &= "IIf|"
                    MyExpression &= "(|"

                    MyArray = New String(4) {}
                    MyArray(0) = MyExpression
                    MyArray(1) = Me.PivotMember.Level.Hierarchy.UniqueName
                    MyArray(2) = ".CurrentMember.Level.Name="""
                    MyArray(3) = Me.PivotMember.Level.Hierarchy.Levels(i).Name
                    MyArray(4) = """"
                    MyExpression = String.Concat(MyArray)

                    MyExpression &= ",|"

                    MyArray = New String(4) {}
                    MyArray(0) = MyExpression
                    MyArray(1) = Me.PivotMember.Level.Hierarchy.UniqueName
                    MyArray(2) = ".CurrentMember.Properties("""
                    MyArray(3) = Me.Name
                    MyArray(4) = """)"
                    MyExpression = String.Concat(MyArray)

                Next

            Else

                ' For hierarchy [H], level L and property N this builds
                ' IIf|(|[H].CurrentMember.Level.Name="L",|[H].CurrentMember.Properties("N"); the
                ' fallback and the closing ")|" are appended below.
                MyExpression &= "IIf|"
                MyExpression &= "(|"

                MyArray = New String(4) {}
                MyArray(0) = MyExpression
                MyArray(1) = Me.PivotMember.Level.Hierarchy.UniqueName
                MyArray(2) = ".CurrentMember.Level.Name="""
                MyArray(3) = Me.PivotMember.Level.Name
                MyArray(4) = """"
                MyExpression = String.Concat(MyArray)

                MyExpression &= ",|"

                MyArray = New String(4) {}
                MyArray(0) = MyExpression
                MyArray(1) = Me.PivotMember.Level.Hierarchy.UniqueName
                MyArray(2) = ".CurrentMember.Properties("""
                MyArray(3) = Me.Name
                MyArray(4) = """)"
                MyExpression = String.Concat(MyArray)

            End If

            ' Servers of type MSOLAPServer_2000 get an empty-string literal as the fallback; every
            ' other server type gets NULL.
            If MyMeasureLevel.Server.ServerType = OlapServerType.MSOLAPServer_2000 Then
                MyExpression &= ",""""|"
            Else
                MyExpression &= ",NULL|"
            End If

            MyExpression &= ")|"
            ' The ")|" just added closes the innermost IIf. This loop adds one more for each
            ' remaining level, so a three-level parent-child hierarchy ends with three, matching
            ' the three IIf entries opened above.
            If Me.PivotMember.Level.Hierarchy.IsParentChildHierarchy Then
                For i = 1 To Me.PivotMember.Level.Hierarchy.Levels.Count - 1
                    MyExpression &= ")|"
                Next
            End If

            MyMeasure.OlapProperties.SetProperty("IsDefaultMember", GetType(Boolean), False)
            MyMeasure.OlapProperties.SetProperty("Expression", GetType(String), MyExpression)
            MyMeasure.OlapProperties.SetProperty("IsMemberProperty", GetType(Boolean), False)

            Measure = MyMeasure
        End Get
    End Property

    Public Property Name() As String Implements IPivotMemberProperty.Name
        Get
            ' Turns Nothing into String.Empty on read, so callers never receive Nothing even
            ' though the setter accepts it.
            If String.IsNullOrEmpty(mvarName) Then mvarName = String.Empty
            Name = mvarName
        End Get
        Set(ByVal Value As String)
            mvarName = Value
        End Set
    End Property

    Public Property UniqueName() As String Implements IPivotMemberProperty.UniqueName
        Get
            If String.IsNullOrEmpty(mvarUniqueName) Then mvarUniqueName = String.Empty
            UniqueName = mvarUniqueName
        End Get
        Set(ByVal Value As String)
            mvarUniqueName = Value
        End Set
    End Property

    Public Property Value() As Object Implements IPivotMemberProperty.Value
        Get
            ' A Nothing value reads back as String.Empty, so an unset property looks like an empty
            ' string to callers.
            If mvarValue Is Nothing Then mvarValue = String.Empty
            Value = mvarValue
        End Get
        Set(ByVal Value As Object)
            mvarValue = Value
        End Set
    End Property


End Class
End Namespace
