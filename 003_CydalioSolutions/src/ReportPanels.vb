''' <summary>
''' A list of report panels with case-insensitive lookup by name, returning the first match or
''' testing whether one exists.
''' </summary>
Public Class ReportPanels
    Inherits List(Of ReportPanel)
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As ReportPanel

        Get
            ' Runs at most once because of Exit Do; an empty list returns Nothing.
            Do While Me.Count > 0
                For Each itm As ReportPanel In Me
                    ' Upper-casing both names makes "sales" match "Sales"; with duplicate names
                    ' the earliest wins.
                    If itm.Name.ToUpper.Equals(Mykey.ToUpper) Then
                        Return itm
                    End If
                Next
                Exit Do
            Loop
            '' if not found then return null
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' True exactly when Item(Key) would find a panel.
    ''' </summary>
    Public Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count <= 0 Then Return False

        For Each itemObject As ReportPanel In Me
            If itemObject.Name.ToUpper.Equals(Key.ToUpper) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub New()
        Return
    End Sub
End Class
