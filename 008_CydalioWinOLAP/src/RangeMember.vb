' Models one row of an OLAP result range. A RangeRow keeps the members that identify the row and
' joins their unique names and captions with "|" to form a row key and label. It also builds, on
' first use, one RangeRowMeasure for each measure in the RangeMeasures collection it was given at
' construction. RangeRowMember holds either an ADOMD Member or a StaticMember as Object and checks
' the exact runtime type before reading its caption or unique name.
Imports Microsoft.AnalysisServices.AdomdClient

Public Class RangeRow

    Private mvarRangeRowMembers As RangeRowMembers
    Private mvarRangeMeasures As RangeMeasures
    Private mvarRangeRowMeasures As RangeRowMeasures

    ''' <summary>
    ''' The collection reference is stored as given, so later changes to that collection are visible
    ''' through RangeMeasures, and through RangeRowMeasures until it is first built.
    ''' </summary>
    Public Sub New(ByRef MyRangeMeasures As RangeMeasures)

        mvarRangeMeasures = MyRangeMeasures

    End Sub

    Public ReadOnly Property RangeRowMeasures() As RangeRowMeasures

        Get

            ' Built once and then cached. If the measures collection is empty, the field stays
            ' Nothing, so this property returns Nothing and tries again on the next call.
            If mvarRangeRowMeasures Is Nothing Then

                If mvarRangeMeasures.Count > 0 Then
                    mvarRangeRowMeasures = New RangeRowMeasures

                    Dim rm As RangeMeasure
                    Dim rmrow As RangeRowMeasure
                    Dim PivotMeasure As Cydalio.Olap.Data.PivotMeasure
                    For Each rm In mvarRangeMeasures

                        PivotMeasure = rm.PivotMeasure

                        ' Row measures are added in the same order as the source measures, so
                        ' index n here matches index n in RangeMeasures.
                        rmrow = New RangeRowMeasure(PivotMeasure)

                        mvarRangeRowMeasures.Add(rmrow)
                    Next
                End If
            End If
            Return mvarRangeRowMeasures
        End Get
    End Property


    Public ReadOnly Property RangeMeasures() As RangeMeasures

        Get

            Return mvarRangeMeasures
        End Get
    End Property

    Public ReadOnly Property RangeRowMembers() As RangeRowMembers
        Get

            ' Created on first access so callers can Add members straight away; this property
            ' never returns Nothing.
            If mvarRangeRowMembers Is Nothing Then

                mvarRangeRowMembers = New RangeRowMembers

            End If

            Return mvarRangeRowMembers

        End Get
    End Property


    Public ReadOnly Property UniqueName() As String
        Get
            Dim rrm As RangeRowMember
            Dim RowIndexString As String

            RowIndexString = String.Empty
            If Me.RangeRowMembers.Count = 0 Then
                Return RowIndexString
            End If

            ' The separator is added only after something has been accumulated. For example,
            ' unique names "[A].[x]" and "[B].[y]" give "[A].[x]|[B].[y]", while an empty first
            ' name followed by "b" gives "b", not "|b".
            For Each rrm In Me.RangeRowMembers
                If Not String.IsNullOrEmpty(RowIndexString) Then
                    RowIndexString = RowIndexString + "|"
                End If
                RowIndexString = RowIndexString & rrm.UniqueName
            Next

            Return RowIndexString
        End Get
    End Property

    Public ReadOnly Property Caption() As String
        Get

            Dim rrm As RangeRowMember
            Dim CaptionString As String

            CaptionString = ""
            If Me.RangeRowMembers.Count = 0 Then
                Return CaptionString
            End If

            ' Builds the label the same way as UniqueName, so the members appear in the same order
            ' in both strings.
            For Each rrm In Me.RangeRowMembers
                If Not String.IsNullOrEmpty(CaptionString) Then
                    CaptionString = CaptionString & "|"
                End If
                CaptionString = CaptionString & rrm.Caption
            Next

            Return CaptionString

        End Get
    End Property

End Class


Public Class RangeRowMember

    Private mvarMember As Object
    Private mvarPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex

    ''' <summary>
    ''' The two constructors restrict the stored object to an ADOMD Member or a StaticMember, which
    ''' are the only types Caption and UniqueName recognise.
    ''' </summary>
    Public Sub New(ByRef MyMember As Member, ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex)

        mvarPivotAxisIndex = MyPivotAxisIndex
        mvarMember = MyMember

    End Sub

    Public Sub New(ByRef MyMember As Cydalio.Olap.Data.StaticMember, ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex)

        mvarPivotAxisIndex = MyPivotAxisIndex
        mvarMember = MyMember

    End Sub


    Public ReadOnly Property PivotAxisIndex() As Cydalio.Olap.Data.PivotAxisIndex
        Get

            Return mvarPivotAxisIndex
        End Get
    End Property

    Public ReadOnly Property Member() As Object
        Get
            Return mvarMember
        End Get
    End Property


    Public ReadOnly Property Caption() As String
        Get
            ' The check compares exact types with Is, so a subclass of either type matches neither
            ' branch and gets String.Empty.
            Dim Found As Boolean = (mvarMember.GetType Is GetType(Member))
            If Found Then

                Return CType(mvarMember, Member).Caption

            End If

            Found = (mvarMember.GetType Is GetType(Cydalio.Olap.Data.StaticMember))
            If Found Then

                Return CType(mvarMember, Cydalio.Olap.Data.StaticMember).CP

            End If

            Return String.Empty

        End Get
    End Property

    Public ReadOnly Property UniqueName() As String
        Get
            Dim UniqueNameString As String
            ' Uses the same exact-type dispatch as Caption, reading UniqueName from an ADOMD
            ' Member and UN from a StaticMember.
            Dim Found As Boolean = (mvarMember.GetType Is GetType(Member))
            If Found Then
                UniqueNameString = CType(mvarMember, Member).UniqueName
            Else
                Found = (mvarMember.GetType Is GetType(Cydalio.Olap.Data.StaticMember))
                If Found Then
                    UniqueNameString = CType(mvarMember, Cydalio.Olap.Data.StaticMember).UN
                Else
                    UniqueNameString = String.Empty
                End If
            End If
            Return UniqueNameString

        End Get
    End Property

End Class


''' <summary>
''' Same role as RangeRowMember, but only for ADOMD Members, so Caption and UniqueName read the
''' member directly without type checks.
''' </summary>
Public Class RangeRowMember2

    Private mvarMember As Member
    Private mvarPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex

    Public Sub New(ByRef MyMember As Member, ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex)

        mvarPivotAxisIndex = MyPivotAxisIndex
        mvarMember = MyMember

    End Sub


    Public ReadOnly Property PivotAxisIndex() As Cydalio.Olap.Data.PivotAxisIndex
        Get

            Return mvarPivotAxisIndex
        End Get
    End Property

    Public ReadOnly Property Member() As Member
        Get
            Return mvarMember
        End Get
    End Property


    Public ReadOnly Property Caption() As String
        Get
            Return mvarMember.Caption
        End Get
    End Property



    Public ReadOnly Property UniqueName() As String
        Get
            Return mvarMember.UniqueName

        End Get
    End Property

End Class

''' <summary>
''' Ordered list of a row's members. The order it holds sets the segment order in
''' RangeRow.UniqueName and Caption.
''' </summary>
Public Class RangeRowMembers
    Inherits List(Of RangeRowMember)

    Public Sub New()
    End Sub
End Class
