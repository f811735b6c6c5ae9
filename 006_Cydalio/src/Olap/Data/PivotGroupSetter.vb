' Holds one pivot value together with the captions and unique names that identify it and a measure
' caption, and derives display text from them. UniqueName joins the unique names with commas,
' Caption joins the captions with a comma and a space, and ShortTooltip builds a multi-line text.
' ShortTooltip builds its text on the first read and stores it in mvarShortTooltip. Later changes
' to MeasureCaption, Value or Captions therefore do not show up in the tooltip.
Namespace Olap.Data
Public Class PivotGroupSetter

    Private mvarCaptions As List(Of String)
    Private mvarUniqueNames As Cydalio.Common.Strings.CVStrings
    Private mvarMeasureName As String
    Private mvarMeasureCaption As String
    Private mvarValue As Double
    Private mvarAxisIndex As PivotAxisIndex
    Private mvarShortTooltip As String

    ''' <summary>
    ''' The constructor is private, so instances can only be created from inside this class. It
    ''' starts the lists and strings empty and the value at zero.
    ''' </summary>
    Private Sub New()
        mvarCaptions = New List(Of String)
        mvarUniqueNames = New Cydalio.Common.Strings.CVStrings
        mvarValue = 0
        mvarMeasureName = String.Empty
        mvarMeasureCaption = String.Empty
        mvarShortTooltip = String.Empty
    End Sub

    Public ReadOnly Property AxisIndex() As PivotAxisIndex
        Get
            AxisIndex = mvarAxisIndex
        End Get
    End Property

    Public ReadOnly Property UniqueName() As String
        Get

            Dim Str As String
            Str = ""
            Dim I As Integer
            For I = 0 To mvarUniqueNames.Count - 1
                ' The comma is skipped while Str is still empty, so names "[A]","[B]" give
                ' "[A],[B]". A leading empty name such as "","[B]" gives "[B]" with no leading
                ' comma.
                If Not String.IsNullOrEmpty(Str) Then
                    Str += ","
                End If
                Str += mvarUniqueNames.Item(I)
            Next

            UniqueName = Str
        End Get
    End Property

    Public Property Value() As Double
        Get
            Value = mvarValue
        End Get
        Set(ByVal Value As Double)
            mvarValue = Value
        End Set
    End Property

    Public Property MeasureCaption() As String
        Get
            MeasureCaption = mvarMeasureCaption
        End Get
        Set(ByVal value As String)
            mvarMeasureCaption = value
        End Set
    End Property

    Public ReadOnly Property MeasureName() As String
        Get
            MeasureName = mvarMeasureName
        End Get
    End Property

    Public ReadOnly Property UniqueNames() As Cydalio.Common.Strings.CVStrings
        Get
            UniqueNames = mvarUniqueNames
        End Get
    End Property

    Public ReadOnly Property Captions() As List(Of String)
        Get
            Captions = mvarCaptions
        End Get
    End Property

    Public ReadOnly Property Caption() As String
        Get

            Dim Str As String
            Str = ""

            Dim I, Index, ItemsCount As Integer
            Dim NotItemCount As Boolean

            ' Captions "2020","Q1" give "2020, Q1", and an empty list gives an empty string.
            NotItemCount = mvarCaptions IsNot Nothing AndAlso mvarCaptions.Count > 0
            If NotItemCount Then
                ItemsCount = mvarCaptions.Count - 1
                Index = 0

                For I = Index To ItemsCount
                    If Not String.IsNullOrEmpty(Str) Then
                        Str += ", "
                    End If
                    Str += mvarCaptions.Item(I)
                Next
            End If

            Caption = Str
        End Get
    End Property

    Public ReadOnly Property ShortTooltip() As String
        Get

            Dim I As Integer
            Dim NotItemCount As Boolean

            ' The tooltip is built only while the stored text is empty; every later read returns
            ' the stored text unchanged.
            NotItemCount = mvarShortTooltip = ""
            If NotItemCount Then
                mvarShortTooltip += "Measure : " & MeasureCaption & vbCrLf
                ' The "SUM OF" block, with one indented line per caption, is added only when there
                ' is at least one caption.
                NotItemCount = mvarCaptions.Count > 0
                If NotItemCount Then
                    mvarShortTooltip += "SUM OF   : " & vbCrLf
                    For I = 0 To mvarCaptions.Count - 1
                        mvarShortTooltip += "        " & mvarCaptions.Item(I) & vbCrLf
                    Next
                End If

                ' The "n" format groups digits and uses the culture's default decimals, so in
                ' en-US 1234.5 becomes "1,234.50".
                mvarShortTooltip += "Value  : " & Value.ToString("n")
            End If

            ShortTooltip = mvarShortTooltip
        End Get
    End Property

End Class
End Namespace
