' Holds report sheets as a list and adds lookup by sheet name, ignoring case, returning Nothing or
' False when no sheet matches.
Option Strict On
Option Explicit On

''' <summary>
''' ReportSheets class
''' </summary>
''' <remarks></remarks>
Public Class ReportSheets
    Inherits List(Of ReportSheet)
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Compares upper-cased names, so "sales" finds a sheet named "Sales"; if two names match, the
    ''' first in list order is returned.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(Mykey As String) As ReportSheet
        Get

            If Me.Count <= 0 Then Return Nothing

            For Each value In Me
                If value.Name.ToUpper.Equals(Mykey.ToUpper) Then Return value
            Next value
            Return Nothing
        End Get
    End Property
    Public Function CheckingExistingItem(Key As String) As Boolean
        If Me.Count <= 0 Then Return False

        For Each value In Me
            If value.Name.ToUpper.Equals(Key.ToUpper) Then Return True
        Next value
        Return False
    End Function

End Class
