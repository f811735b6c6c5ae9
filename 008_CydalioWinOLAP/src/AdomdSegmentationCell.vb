' Represents one cell of a segmentation grid: a numeric value at a row and column, three
' SegementationCellEnum classifications, and a reference to the owning Segmentation. Read-only
' properties turn that state into display output. Percentage divides Value by the segmentation's
' ParentSum, FormattedPercentage and FormattedValue format the numbers, Style picks a style name,
' and Tooltip assembles an HTML fragment. Which classification drives Style depends on the owning
' segmentation's Type, so the segmentation and the classifications must be set before the display
' properties are read. Nothing is cached, and each derived property is recomputed on every read.
Imports Cydalio.Olap.Adomd
Imports System.ComponentModel
Imports Cydalio.Common
Imports Cydalio.Olap
Imports Cydalio.Common.Analysis
Imports Cydalio.Common.Data
Imports Cydalio.Olap.Data


Partial Public Class AdomdSegmentationCell
     Implements ISegmentationCell


    ''' <summary>
    ''' Three independent classifications of the cell, all None after construction. Style reads
    ''' exactly one of them, chosen by Segmentation.Type, while Tooltip lists all three.
    ''' </summary>
    Private mvarDefaultType As Cydalio.Common.Analysis.SegementationCellEnum
    Private mvarExpectedType As Cydalio.Common.Analysis.SegementationCellEnum
    Private mvarFoundType As Cydalio.Common.Analysis.SegementationCellEnum
    ''' <summary>
    ''' Starts as an empty string, and the Caption getter turns a later Nothing back into an empty
    ''' string.
    ''' </summary>
    Private mvarCaption As String
    ''' <summary>
    ''' Owning segmentation. Its ParentSum is the denominator of Percentage, and its Type decides
    ''' which classification Style uses.
    ''' </summary>
    Private mvarSegmentation As Cydalio.Olap.Data.Segmentation
    ''' <summary>
    ''' Raw numeric value of the cell. It is zero until set, and while it is zero Percentage is also
    ''' zero.
    ''' </summary>
    Private mvarValue As Double
    ''' <summary>
    ''' Grid position, taken from the constructor and changeable later through Row and Column.
    ''' </summary>
    Private mvarRow As Integer
    Private mvarColumn As Integer
    ''' <summary>
    ''' Opaque caller data, which nothing in this class reads.
    ''' </summary>
    Private mvarTag As Object
    Public Property Tag() As Object Implements Cydalio.Olap.Data.ISegmentationCell.Tag
        Get
            Tag = mvarTag
        End Get
        Set(ByVal Value As Object)
            mvarTag = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the owning segmentation and the grid position, then resets every classification to
    ''' None, the caption to empty and the value to zero. InitSimpleMembers runs first, so the
    ''' assignments that follow overwrite any of these fields it sets.
    ''' </summary>
    Public Sub New(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation, ByVal MyRow As Integer, ByVal MyColumn As Integer)

        Me.InitSimpleMembers()
        mvarDefaultType = SegementationCellEnum.None
        mvarExpectedType = SegementationCellEnum.None
        mvarFoundType = SegementationCellEnum.None
        mvarCaption = String.Empty
        mvarSegmentation = MySegmentation
        mvarValue = 0
        mvarRow = MyRow
        mvarColumn = MyColumn
    End Sub
    Public Property Row() As Integer Implements ISegmentationCell.Row
        Get
            Row = mvarRow
        End Get
        Set(ByVal value As Integer)
            mvarRow = value
        End Set
    End Property

    Public Property Column() As Integer Implements ISegmentationCell.Column
        Get
            Column = mvarColumn
        End Get
        Set(ByVal value As Integer)
            mvarColumn = value
        End Set
    End Property

    Public Property Caption() As String Implements ISegmentationCell.Caption
        Get
            ' Writes a stored Nothing back as an empty string, so callers never receive Nothing,
            ' even after assigning it.
            If String.IsNullOrEmpty(Me.mvarCaption) Then mvarCaption = String.Empty
            Caption = Me.mvarCaption

        End Get
        Set(ByVal value As String)
            Me.mvarCaption = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the stored segmentation through ISegmentation. There is no setter, so the owner
    ''' stays fixed for the life of the cell.
    ''' </summary>
    Public ReadOnly Property Segmentation() As ISegmentation Implements ISegmentationCell.Segmentation
        Get
            Segmentation = mvarSegmentation
        End Get
    End Property

    ''' <summary>
    ''' Style uses this classification when the segmentation Type is Default, and Tooltip labels it
    ''' Default.
    ''' </summary>
    Public Property DefaultType() As SegementationCellEnum Implements ISegmentationCell.DefaultType
        Get
            DefaultType = mvarDefaultType
        End Get
        Set(ByVal MyValue As SegementationCellEnum)

            mvarDefaultType = MyValue

        End Set
    End Property

    ''' <summary>
    ''' Style uses this classification when the segmentation Type is Member, and Tooltip labels it
    ''' Member.
    ''' </summary>
    Public Property ExpectedType() As SegementationCellEnum Implements ISegmentationCell.ExpectedType
        Get
            ExpectedType = mvarExpectedType
        End Get
        Set(ByVal MyValue As SegementationCellEnum)
            mvarExpectedType = MyValue
        End Set
    End Property

    ''' <summary>
    ''' Style uses this classification when the segmentation Type is Contribution, and Tooltip
    ''' labels it Contribution.
    ''' </summary>
    Public Property FoundType() As SegementationCellEnum Implements ISegmentationCell.FoundType
        Get
            FoundType = mvarFoundType
        End Get
        Set(ByVal MyValue As SegementationCellEnum)

            mvarFoundType = MyValue

        End Set
    End Property

    Public ReadOnly Property FormattedPercentage() As String Implements ISegmentationCell.FormattedPercentage
        Get
            ' Scales the fraction from Percentage by 100, then formats it with two decimals, a
            ' leading zero, a minus sign rather than parentheses for negatives, and digit
            ' grouping, and appends a percent sign. Example: Value 25 with ParentSum 200 gives
            ' 0.125, shown as 12.50%.
            FormattedPercentage = FormatNumber((Percentage * 100), 2, TriState.True, TriState.False, TriState.True) & "%"

        End Get
    End Property

    Public ReadOnly Property FormattedValue() As String Implements ISegmentationCell.FormattedValue
        Get
            ' Uses the same number format as FormattedPercentage, without scaling or a suffix. For
            ' example, 1234.5 becomes 1,234.50, using the current culture's separators.
            FormattedValue = FormatNumber(Value, 2, TriState.True, TriState.False, TriState.True)
        End Get
    End Property

    Public ReadOnly Property Percentage() As Double Implements ISegmentationCell.Percentage
        Get
            ' Returns Value as a fraction of the owning segmentation's ParentSum. It returns 0
            ' instead of dividing when there is no segmentation, when ParentSum is zero or when
            ' Value is zero, so a zero ParentSum never produces an infinite result. Example: Value
            ' 30 and ParentSum 120 give 0.25, and Value -10 and ParentSum 40 give -0.25.
            If Me.Segmentation Is Nothing Then

                Return 0
            Else
                If (Me.Segmentation.ParentSum = 0) Then

                    Return 0

                Else

                    If Me.Segmentation IsNot Nothing AndAlso Me.Segmentation.ParentSum <> 0 AndAlso Me.Value <> 0 Then
                        Return Me.Value / Me.Segmentation.ParentSum
                    Else
                        Return 0
                    End If
                End If
            End If


        End Get
    End Property

    Public Property Value() As Double Implements ISegmentationCell.Value
        Get
            Value = mvarValue
        End Get
        Set(ByVal MyValue As Double)

            mvarValue = MyValue

        End Set
    End Property

    Public Function CompareTo(other As Double) As Integer Implements IComparable(Of Double).CompareTo
        ' Orders the cell by its Value against a plain Double using Double.CompareTo, which
        ' returns a negative number, zero or a positive number. For example, Value 5 against 8
        ' gives a negative result.
        Return Value.CompareTo(other)
    End Function

    Public ReadOnly Property Style() As String Implements ISegmentationCell.Style

        Get
            ' Picks a style name from one classification, chosen by the owning segmentation's
            ' Type: Default reads DefaultType, Member reads ExpectedType and Contribution reads
            ' FoundType. MemberA through MemberJ map to SegmentStyleA through SegmentStyleJ. None,
            ' any other enum value and any other segmentation Type all give an empty string.
            Dim retValue As String = String.Empty

            ' Reads Segmentation.Type directly, so the owning segmentation must be set before
            ' Style is read.
            If Me.Segmentation.Type = SegmentationEnum.Default Then
                Select Case Me.DefaultType
                    Case SegementationCellEnum.MemberA
                        retValue = "SegmentStyleA"
                    Case SegementationCellEnum.MemberB
                        retValue = "SegmentStyleB"
                    Case SegementationCellEnum.MemberC
                        retValue = "SegmentStyleC"
                    Case SegementationCellEnum.MemberD
                        retValue = "SegmentStyleD"
                    Case SegementationCellEnum.MemberE
                        retValue = "SegmentStyleE"
                    Case SegementationCellEnum.MemberF
                        retValue = "SegmentStyleF"
                    Case SegementationCellEnum.MemberG
                        retValue = "SegmentStyleG"
                    Case SegementationCellEnum.MemberH
                        retValue = "SegmentStyleH"
                    Case SegementationCellEnum.MemberI
                        retValue = "SegmentStyleI"
                    Case SegementationCellEnum.MemberJ
                        retValue = "SegmentStyleJ"
                    Case Else
                        retValue = String.Empty
                End Select
            ElseIf Me.Segmentation.Type = SegmentationEnum.Member Then
                ' Member segmentations are styled by ExpectedType, not DefaultType. For example,
                ' ExpectedType MemberC gives SegmentStyleC whatever the other two classifications
                ' hold.
                Select Case Me.ExpectedType
                    Case SegementationCellEnum.MemberA
                        retValue = "SegmentStyleA"
                    Case SegementationCellEnum.MemberB
                        retValue = "SegmentStyleB"
                    Case SegementationCellEnum.MemberC
                        retValue = "SegmentStyleC"
                    Case SegementationCellEnum.MemberD
                        retValue = "SegmentStyleD"
                    Case SegementationCellEnum.MemberE
                        retValue = "SegmentStyleE"
                    Case SegementationCellEnum.MemberF
                        retValue = "SegmentStyleF"
                    Case SegementationCellEnum.MemberG
                        retValue = "SegmentStyleG"
                    Case SegementationCellEnum.MemberH
                        retValue = "SegmentStyleH"
                    Case SegementationCellEnum.MemberI
                        retValue = "SegmentStyleI"
                    Case SegementationCellEnum.MemberJ
                        retValue = "SegmentStyleJ"
                    Case Else
                        retValue = String.Empty
                End Select
            ElseIf Me.Segmentation.Type = SegmentationEnum.Contribution Then
                ' Contribution segmentations are styled by FoundType, so a FoundType of MemberJ
                ' yields SegmentStyleJ.
                Select Case Me.FoundType
                    Case SegementationCellEnum.MemberA
                        retValue = "SegmentStyleA"
                    Case SegementationCellEnum.MemberB
                        retValue = "SegmentStyleB"
                    Case SegementationCellEnum.MemberC
                        retValue = "SegmentStyleC"
                    Case SegementationCellEnum.MemberD
                        retValue = "SegmentStyleD"
                    Case SegementationCellEnum.MemberE
                        retValue = "SegmentStyleE"
                    Case SegementationCellEnum.MemberF
                        retValue = "SegmentStyleF"
                    Case SegementationCellEnum.MemberG
                        retValue = "SegmentStyleG"
                    Case SegementationCellEnum.MemberH
                        retValue = "SegmentStyleH"
                    Case SegementationCellEnum.MemberI
                        retValue = "SegmentStyleI"
                    Case SegementationCellEnum.MemberJ
                        retValue = "SegmentStyleJ"
                    Case Else
                        retValue = String.Empty
                End Select
            Else
                retValue = String.Empty
            End If

            Style = retValue

        End Get
    End Property
    Public ReadOnly Property Tooltip() As String Implements ISegmentationCell.Tooltip

        Get
            ' Builds an HTML fragment: a rule, then a Segmentation list item holding a nested
            ' list. The nested list has one entry per classification, in the order Default,
            ' Contribution, Member, followed by the percent line. Each entry shows the letter for
            ' MemberA to MemberJ, or the word None. A value outside those cases falls into the
            ' empty Case Else and adds no entry at all.
            Dim retValue As String
            retValue = String.Empty
            ' The rule is emitted ahead of the list markup and is not part of any list item.
            retValue += "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
            retValue += "<li>Segmentation"
            retValue += "<ul>"

            Select Case Me.DefaultType
                Case SegementationCellEnum.MemberA
                    retValue += "<li>Default&nbsp;<b>A</b></li>"
                Case SegementationCellEnum.MemberB
                    retValue += "<li>Default&nbsp;<b>B</b></li>"
                Case SegementationCellEnum.MemberC
                    retValue += "<li>Default&nbsp;<b>C</b></li>"
                Case SegementationCellEnum.MemberD
                    retValue += "<li>Default&nbsp;<b>D</b></li>"
                Case SegementationCellEnum.MemberE
                    retValue += "<li>Default&nbsp;<b>E</b></li>"
                Case SegementationCellEnum.MemberF
                    retValue += "<li>Default&nbsp;<b>F</b></li>"
                Case SegementationCellEnum.MemberG
                    retValue += "<li>Default&nbsp;<b>G</b></li>"
                Case SegementationCellEnum.MemberH
                    retValue += "<li>Default&nbsp;<b>H</b></li>"
                Case SegementationCellEnum.MemberI
                    retValue += "<li>Default&nbsp;<b>I</b></li>"
                Case SegementationCellEnum.MemberJ
                    retValue += "<li>Default&nbsp;<b>J</b></li>"
                Case SegementationCellEnum.None
                    retValue += "<li>Default&nbsp;<b>None</b></li>"
                Case Else
            End Select

            ' FoundType is labelled Contribution, matching the classification Style uses for
            ' Contribution segmentations.
            Select Case Me.FoundType
                Case SegementationCellEnum.MemberA
                    retValue += "<li>Contribution&nbsp;<b>A</b></li>"
                Case SegementationCellEnum.MemberB
                    retValue += "<li>Contribution&nbsp;<b>B</b></li>"
                Case SegementationCellEnum.MemberC
                    retValue += "<li>Contribution&nbsp;<b>C</b></li>"
                Case SegementationCellEnum.MemberD
                    retValue += "<li>Contribution&nbsp;<b>D</b></li>"
                Case SegementationCellEnum.MemberE
                    retValue += "<li>Contribution&nbsp;<b>E</b></li>"
                Case SegementationCellEnum.MemberF
                    retValue += "<li>Contribution&nbsp;<b>F</b></li>"
                Case SegementationCellEnum.MemberG
                    retValue += "<li>Contribution&nbsp;<b>G</b></li>"
                Case SegementationCellEnum.MemberH
                    retValue += "<li>Contribution&nbsp;<b>H</b></li>"
                Case SegementationCellEnum.MemberI
                    retValue += "<li>Contribution&nbsp;<b>I</b></li>"
                Case SegementationCellEnum.MemberJ
                    retValue += "<li>Contribution&nbsp;<b>J</b></li>"
                Case SegementationCellEnum.None
                    retValue += "<li>Contribution&nbsp;<b>None</b></li>"
                Case Else
            End Select

            ' ExpectedType is labelled Member, matching the classification Style uses for Member
            ' segmentations.
            Select Case Me.ExpectedType
                Case SegementationCellEnum.MemberA
                    retValue += "<li>Member&nbsp;<b>A</b></li>"
                Case SegementationCellEnum.MemberB
                    retValue += "<li>Member&nbsp;<b>B</b></li>"
                Case SegementationCellEnum.MemberC
                    retValue += "<li>Member&nbsp;<b>C</b></li>"
                Case SegementationCellEnum.MemberD
                    retValue += "<li>Member&nbsp;<b>D</b></li>"
                Case SegementationCellEnum.MemberE
                    retValue += "<li>Member&nbsp;<b>E</b></li>"
                Case SegementationCellEnum.MemberF
                    retValue += "<li>Member&nbsp;<b>F</b></li>"
                Case SegementationCellEnum.MemberG
                    retValue += "<li>Member&nbsp;<b>G</b></li>"
                Case SegementationCellEnum.MemberH
                    retValue += "<li>Member&nbsp;<b>H</b></li>"
                Case SegementationCellEnum.MemberI
                    retValue += "<li>Member&nbsp;<b>I</b></li>"
                Case SegementationCellEnum.MemberJ
                    retValue += "<li>Member&nbsp;<b>J</b></li>"
                Case SegementationCellEnum.None
                    retValue += "<li>Member&nbsp;<b>None</b></li>"
                Case Else
            End Select

            ' Reuses FormattedPercentage, so this line follows the same zero rules as Percentage.
            ' The two lines after it close the nested list and the outer Segmentation item opened
            ' at the start.
            retValue += "<li>Percent in series&nbsp;<b>" & Me.FormattedPercentage & "</b></li>"
            retValue += "</ul>"
            retValue += "</li>"

            Tooltip = retValue

        End Get
    End Property


End Class
