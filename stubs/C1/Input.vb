' Stand-in for the ComponentOne C1Input controls (C1.Win.C1Input: C1Button, C1NumericEdit), built on Button and NumericUpDown.

Namespace C1.Win.C1Input

    Public Enum VisualStyle
        Custom
        Office2007Blue
        Office2007Silver
        Office2007Black
        Office2010Blue
        Office2010Silver
        Office2010Black
        Windows7
        System
        Classic
        [Default]
        Office2003
        OfficeXP
    End Enum

    <Flags>
    Public Enum DropDownControlButtonFlags
        None = 0
        DropDown = 1
        UpDown = 2
        Modal = 4
    End Enum

    Public Enum FormatTypeEnum
        DefaultFormat
        StandardNumber
        GeneralNumber
        Currency
        Percent
        [Integer]
        CustomFormat
    End Enum

    Public Class C1Button
        Inherits Button
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBaseStyle As VisualStyle
    End Class

    Public Class Calculator
        Public Property BackColor As Color
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBaseStyle As VisualStyle
        Public Property [Readonly] As Boolean
    End Class

    ''' <summary>A numeric editor: a NumericUpDown whose up-down buttons show only when VisibleButtons asks.</summary>
    Public Class C1NumericEdit
        Inherits NumericUpDown
        Public Sub New()
            Maximum = Decimal.MaxValue
            Minimum = Decimal.MinValue
        End Sub
        Public ReadOnly Property Calculator As New Calculator()
        Public Property BorderColor As Color
        Public Property DataType As Type = GetType(Decimal)
        Public Property FormatType As FormatTypeEnum
        ''' <summary>
        ''' In this stub VisibleButtons and FormatType are stored but ignored, unlike C1NumericEdit,
        ''' where they pick the buttons shown and the display format.
        ''' </summary>
        Public Property VisibleButtons As DropDownControlButtonFlags
    End Class

End Namespace
