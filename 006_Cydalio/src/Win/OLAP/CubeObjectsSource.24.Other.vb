' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Chart
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Forms

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.24.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

        Friend Overloads Sub BuildCube(ByVal myCube As Cube)
            Cube = myCube
        End Sub

End Class
End Namespace
