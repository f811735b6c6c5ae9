' Keeps a list of solution files in which FullName is a case-insensitive unique key. Add calls
' CheckingExistingItem and, for a repeated path, finds the stored entry through the string Item
' property, so both must compare names alike.
Imports Cydalio.PowerPanels.Core
Imports Cydalio.Common

Partial Public Class SolutionFile
    Implements Common.IToolTip, IBaseObject, Common.IPanelDirection, IDocument

End Class


Partial Public Class SolutionFiles
    Inherits List(Of SolutionFile)

    Public Overloads Function Add(ByVal MyCategory As SolutionFile) As Integer
        Dim ind As Integer

        ' On a repeated path the argument is not stored; the earlier object stays.
        Select Case CheckingExistingItem(MyCategory.FullName)
            Case False
                Me.Insert(Me.Count, MyCategory)
                ' Inserting at Count appends, so the new entry sits at Count - 1.
                ind = Me.Count - 1
            Case True

                ' Look up the entry already stored under this path and return its index.
                ind = Me.IndexOf(Me.Item(MyCategory.FullName))

        End Select

        Return ind
    End Function

    Public Overridable Overloads Function CheckingExistingItem(ByVal Key As String) As Boolean

        If Me.Count <= 0 Then Return False
        Dim c As SolutionFile
        Dim t As Boolean
        For Each c In Me
            ' "A.vb" and "a.VB" both upper-case to "A.VB", so they match.
            t = (c.FullName.ToUpper.Equals(Key.ToUpper))
            If t = True Then Return True
        Next
        Return False
    End Function

    Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionFile
        Get
            If Me.Count <= 0 Then Return Nothing
            Dim f As SolutionFile
            Dim nresult As Boolean
            For Each f In Me
                nresult = (f.FullName.ToUpper.Equals(Mykey.ToUpper))
                If nresult Then Return f
            Next
            Return Nothing
        End Get
    End Property

End Class
