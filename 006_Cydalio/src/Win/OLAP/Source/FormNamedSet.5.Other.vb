' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon

Namespace Win.OLAP.Source
Partial Public Class FormNamedSet

' Moved out of FormNamedSet.5.vb: DropItemOnEditor, called only by the tree handler moved to FormNamedSet.3.Other.vb, written for another editor (AppendItem)

        ''' <summary>
        ''' Select Case True runs only the first case whose exact runtime type matches, so
        ''' subclasses of these types match no case. A Dimension matches its own case but leaves the
        ''' text empty, so nothing is appended for it.
        ''' </summary>
        Private Sub DropItemOnEditor(ByRef MyData As Object)

            Dim MyString As String

            If MyData Is Nothing Then
                Return
            End If

            MyString = String.Empty

            Select Case True
                Case MyData.GetType Is GetType(Dimension)
                Case MyData.GetType Is GetType(Hierarchy)
                    MyString = CType(MyData, Hierarchy).Name
                Case MyData.GetType Is GetType(Level)
                    MyString = CType(MyData, Level).Name
                Case MyData.GetType Is GetType(Member)
                    MyString = CType(MyData, Member).Name
                Case MyData.GetType Is GetType(Measure)
                    MyString = CType(MyData, Measure).Name
            End Select

            ' Only a non-empty name reaches the editor; unmatched types are ignored.
            If Not String.IsNullOrEmpty(MyString) Then
                AppendItem(MyString)
            End If

        End Sub
End Class
End Namespace
