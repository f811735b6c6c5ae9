' Holds cell display styles (fore colour, back colour, font) and keeps a list of them with no two
' entries sharing all three values. Add checks for a match first and appends only when none
' exists, so callers get back a stable index to reuse for identical styles.
Imports System.Drawing
Imports Cydalio.Common.Strings

Namespace Olap.Data
Public Class CellPropertyStyle
    Inherits Object
    Public Name As String

    Public ForeColor As Color

    Public BackColor As Color

    Public Font As Font

    Public Sub New(ByVal MyForeColor As Color, ByVal MyBackColor As Color, ByVal MyFont As Font)
        ' Each style gets a generated Name, but no comparison below looks at it, so two styles
        ' with different names still count as duplicates.
        Me.Name = GuidHelper.GetGUID(False, True)
        Me.ForeColor = MyForeColor
        Me.BackColor = MyBackColor
        Me.Font = MyFont
    End Sub
End Class

Public Class CellPropertyStyles
    Inherits System.Collections.Generic.List(Of CellPropertyStyle)

    ''' <summary>
    ''' Returns the new entry's index when appended; otherwise returns the index of the first stored
    ''' entry with equal values, and the passed object is not stored.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As CellPropertyStyle) As Integer
        If Me.CheckingExistingItem(MyCategory) = False Then
            Me.Insert(Me.Count, MyCategory)
            Dim Pos As Integer = Me.Count - 1
            Return Pos
        Else
            ' For example, adding A (Red, White, F) to an empty list returns 0; adding a separate
            ' B with the same values finds A, so this returns 0 again.
            Dim Pos As Integer = Me.IndexOf(Me.ItemByValue(MyCategory.ForeColor, MyCategory.BackColor, MyCategory.Font))
            Return Pos
        End If
    End Function
    ''' <summary>
    ''' Default indexer taking three values; it returns Nothing for an empty list or when nothing
    ''' matches.
    ''' </summary>
    Default Overloads ReadOnly Property ItemByValue(ByVal MyForeColor As Color, ByVal MyBackColor As Color, ByVal MyFont As Font) As CellPropertyStyle
        Get
            Dim bExistingItem As Boolean
            bExistingItem = Me.Count <= 0
            If bExistingItem Then
                Return Nothing
            End If
            For Each Cell As CellPropertyStyle In Me
                ' Object.Equals makes two Nothing fonts match, and a Nothing font never matches a
                ' set one.
                bExistingItem = Cell.ForeColor.Equals(MyForeColor) AndAlso Cell.BackColor.Equals(MyBackColor) AndAlso Object.Equals(Cell.Font, MyFont)
                If bExistingItem Then
                    Return Cell
                End If
            Next
            Return Nothing
        End Get
    End Property
    Public Function CheckingExistingItem(ByVal MyCategory As CellPropertyStyle) As Boolean
        Dim bExistingItem As Boolean
        bExistingItem = Me.Count <= 0
        If bExistingItem Then
            Return False
        End If
        For Each Cell As CellPropertyStyle In Me
            bExistingItem = Cell.ForeColor.Equals(MyCategory.ForeColor) AndAlso Cell.BackColor.Equals(MyCategory.BackColor) AndAlso Object.Equals(Cell.Font, MyCategory.Font)
            If bExistingItem Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Same value test as the overload above, for callers holding loose values rather than a style
    ''' object.
    ''' </summary>
    Public Function CheckingExistingItem(ByVal MyForeColor As Color, ByVal MyBackColor As Color, ByVal MyFont As Font) As Boolean
        Dim bExistingItem As Boolean
        bExistingItem = Me.Count <= 0
        If bExistingItem Then
            Return False
        End If
        For Each Cell As CellPropertyStyle In Me
            bExistingItem = Cell.ForeColor.Equals(MyForeColor) AndAlso Cell.BackColor.Equals(MyBackColor) AndAlso Object.Equals(Cell.Font, MyFont)
            If bExistingItem Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
End Namespace
