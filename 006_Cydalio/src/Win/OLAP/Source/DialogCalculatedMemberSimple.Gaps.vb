Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
    ''' <summary>
    ''' Members the dialog's OK needs that no piece declares, and the two member pickers, written
    ''' over the controls its InitializeComponent creates (TextBoxM1/ButtonSelectM1,
    ''' TextBoxM2/ButtonSelectM2, TextBoxName). A picker opens DialogSelectFilterMembers on the
    ''' dialog's hierarchy; the members picked become M1 (or M2) and its MDX: the member's unique name,
    ''' or Aggregate({...}) over several.
    ''' </summary>
    Partial Public Class DialogCalculatedMemberSimple

        Private Function GetMemberName() As String
            Return TextBoxName.Text.Trim()
        End Function

        Private Function GetMemberCaption() As String
            Return TextBoxName.Text.Trim()
        End Function

        ''' <summary>No calculated member of the hierarchy has the name typed (ignoring case).</summary>
        Private Function IsNameUnique() As Boolean
            Dim MyName As String = GetMemberName()
            If mvarHierarchy Is Nothing OrElse mvarHierarchy.CalculatedMembers(False) Is Nothing Then Return True
            For Each MyMember As CalculatedMember In mvarHierarchy.CalculatedMembers(False)
                If String.Equals(MyMember.Name, MyName, StringComparison.OrdinalIgnoreCase) Then Return False
            Next
            Return True
        End Function

        ''' <summary>The MDX of the picked members: one member's unique name, or Aggregate over several.</summary>
        Friend Shared Function MembersMdx(ByVal MyObjects As ParserObjects) As String
            Dim MyNames As New List(Of String)
            For Each MyObject As ParserObject In MyObjects
                If TypeOf MyObject.ServerObject Is BaseObject Then MyNames.Add(CType(MyObject.ServerObject, BaseObject).UniqueName)
            Next
            If MyNames.Count = 0 Then Return String.Empty
            If MyNames.Count = 1 Then Return MyNames(0)
            Return "Aggregate(|{|" & String.Join(",|", MyNames) & "|}|)"
        End Function

        ''' <summary>Opens the member picker; True with the picked members filled into MyObjects.</summary>
        Private Function PickMembers(ByVal MyObjects As ParserObjects, ByVal MyText As C1.Win.C1InputPanel.InputTextBox, ByRef MyMdx As String) As Boolean
            If mvarHierarchy Is Nothing Then Return False
            Using MyPicker As New DialogSelectFilterMembers(mvarHierarchy, Me.ColorSchema, True)
                MyPicker.ImageList16 = ImageList16
                MyPicker.Initialize(False)
                MyPicker.ShowDialog(Me)
                If Not MyPicker.DialogOk OrElse MyPicker.ParserObjects.Count = 0 Then Return False
                MyObjects.Clear()
                For Each MyObject As ParserObject In MyPicker.ParserObjects
                    MyObjects.Add(MyObject)
                Next
                MyMdx = MembersMdx(MyObjects)
                MyText.Text = MyPicker.Caption.Replace(",|", ", ")
            End Using
            Return True
        End Function

        Private Sub OnButtonSelectM1Click(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonSelectM1.Click
            PickMembers(M1, TextBoxM1, mvarMdx1)
        End Sub

        Private Sub OnButtonSelectM2Click(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonSelectM2.Click
            PickMembers(M2, TextBoxM2, mvarMdx2)
        End Sub

    End Class
End Namespace
