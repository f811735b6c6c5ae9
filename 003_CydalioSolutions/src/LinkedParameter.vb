''' <summary>
''' Holds an ID and a child list of the same type, forming a tree. The list is built on first read,
''' and Clone copies the tree by calling each child's Clone in turn.
''' </summary>
Public Class LinkedParameter
    Public Sub New(ByVal MyId As String)
        Me.mvarID = MyId
    End Sub

#Region "Private Objects"
    Private mvarID As String
    Private mvarLinkedParameters As LinkedParameters
#End Region

#Region "Properties"
    Public ReadOnly Property LinkedParameters() As LinkedParameters
        Get
            If mvarLinkedParameters Is Nothing Then
                mvarLinkedParameters = New LinkedParameters
            End If
            Return mvarLinkedParameters
        End Get
    End Property

    Public Property ID() As String
        Get
            ' A Nothing ID becomes an empty string when read, though Clone reads the raw field.
            If String.IsNullOrEmpty(mvarID) Then mvarID = String.Empty
            Return mvarID
        End Get
        Set(ByVal value As String)
            mvarID = value
        End Set
    End Property
#End Region

#Region "Public Methods"
    Public Function Clone() As LinkedParameter
        Dim CloneValue As New LinkedParameter(mvarID)

        If Me.LinkedParameters.Count > 0 Then
            For Each PL As LinkedParameter In Me.LinkedParameters
                ' The case-insensitive Add drops any child whose ID repeats an earlier one.
                CloneValue.LinkedParameters.Add(PL.Clone)
            Next
        End If

        Return CloneValue
    End Function

#End Region

End Class
