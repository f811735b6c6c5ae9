' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.DBServer.ExportObject
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Modules
Imports Cydalio.Win.Controls.PrintContainer
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Data.Managers

Namespace Win.OLAP
Partial Public MustInherit Class PivotTable

' Moved out of PivotTable.12.vb: FixedRowHeight (nothing reads it) keeps its value only with print controls (HasPrintControls), which exist nowhere in this program.

    ''' <summary>
    ''' this property is used to let you change the height of rows according to result grid 
    ''' this is usefull change the height of second heading
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Protected Property FixedRowHeight() As Integer
        Get
            ' -1 means no fixed height, both without print controls and when the property is
            ' unset.
            If Not Me.HasPrintControls Then
                Return -1
            End If
            Dim Prop As PivotProperty = Me.PivotProperties("FixedRowHeight")
            If Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing Then
                Return Prop.Value
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            ' Without print controls the value is discarded, so a later read still returns -1.
            If Not Me.HasPrintControls Then
                Exit Property
            End If
            Me.PivotProperties.SetProperty("FixedRowHeight", GetType(Integer), value)

        End Set
    End Property
End Class
End Namespace
