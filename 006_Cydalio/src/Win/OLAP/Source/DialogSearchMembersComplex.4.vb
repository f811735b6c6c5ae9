' Exposes the dialog's results: the members placed in the selected list, the form's hierarchy and
' the maximum member count entered by the user.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Connectors
Imports Cydalio.Win.OLAP.Source.MembersExplorer
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Builds a new Members collection on each read. Only items whose Tag is exactly of type Member
    ''' are added, so derived types and untagged items are skipped, and an empty list yields an
    ''' empty collection.
    ''' </summary>
    Public ReadOnly Property Members() As Members
        Get
            Dim objMembers As New Members
            Dim objSelectedItem As ListViewItem

            If lvSelectedMembers.Items.Count > 0 Then
                For Each objSelectedItem In lvSelectedMembers.Items
                    If objSelectedItem.Tag IsNot Nothing AndAlso objSelectedItem.Tag.GetType Is GetType(Member) Then
                        objMembers.Add(DirectCast(objSelectedItem.Tag, Member))
                    End If
                Next
            End If

            Return objMembers

        End Get

    End Property
    Public ReadOnly Property Hierarchy() As Hierarchy
        Get
            Return mvarHierarchy
        End Get
    End Property

    Public ReadOnly Property MaxMembers() As Integer
        Get
            ' CInt rounds any fractional value, so 2.5 becomes 2.
            Return CInt(txtMaxValue.Value)
        End Get
    End Property

End Class
End Namespace
