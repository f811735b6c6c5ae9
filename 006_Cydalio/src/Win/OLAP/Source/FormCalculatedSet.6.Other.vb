' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports System.ComponentModel
Imports C1.Win.C1Ribbon
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors

Namespace Win.OLAP.Source
Partial Public Class FormCalculatedSet

' Moved out of FormCalculatedSet.6.vb: DropItemOnEditor, called only by the tree handler of FormCalculatedSet.4 (left out), written for another model (DimensionName, HierarchyName..., InsertItemInEditor)


        ''' <summary>
        ''' Maps a dropped cube item to its name and inserts it. Only the exact types listed count,
        ''' so subclasses and any other object add nothing.
        ''' </summary>
        Private Sub DropItemOnEditor(ByRef MyData As Object)

            Dim _MemberName As String

            If MyData Is Nothing Then Return

            _MemberName = String.Empty

            ' Cases are tested in order and compare exact runtime types. The first match supplies
            ' the name.
            Select Case True
                Case MyData.GetType Is GetType(Dimension)
                    _MemberName = CType(MyData, Dimension).DimensionName
                Case MyData.GetType Is GetType(Hierarchy)
                    _MemberName = CType(MyData, Hierarchy).HierarchyName
                Case MyData.GetType Is GetType(Level)
                    _MemberName = CType(MyData, Level).LevelName
                Case MyData.GetType Is GetType(Member)
                    _MemberName = CType(MyData, Member).MemberName
                Case MyData.GetType Is GetType(Measure)
                    _MemberName = CType(MyData, Measure).MeasureName
            End Select

            'If there is no name do not add the item
            If String.IsNullOrEmpty(_MemberName) Then Return

            Me.InsertItemInEditor(_MemberName)

        End Sub
End Class
End Namespace
