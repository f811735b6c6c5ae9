' Holds the Action objects for one Cube and looks them up by name, ignoring case. Add appends an
' action unless one with the same name already exists, in which case it returns that action's
' index. The two-argument Add can skip this check, so a name can then appear twice. Item and
' CheckingExistingItem use the same upper-cased linear scan, so lookups always find the first
' match.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Strings

Namespace Connectors.Olap
	Public Class Actions
		Inherits List(Of Action)
        Implements IBaseCollection

        Public Sub New(ByRef MyCube As Cube)
            mvarCube = MyCube
            ' The ID is created once, when the collection is built.
            mvarObjectID = GuidHelper.GetGUID(False, True)
			mvarShortTooltip = String.Empty
		End Sub

		Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
			Get
				Return mvarObjectID
			End Get
		End Property

		Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
			Get
				Return ObjectTypeEnum.BaseCollection
			End Get
		End Property

		Public ReadOnly Property LongTooltip() As String Implements IBaseCollection.LongTooltip
			Get
				Return String.Empty
			End Get
		End Property

		Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
			Get
				Return mvarShortTooltip
			End Get
		End Property

        Public Overridable Sub SetToolTip() Implements IBaseCollection.SetToolTip

		End Sub

        Public Overloads Function Add(ByVal MyCategory As Action) As Integer
            ' For example, if "Drill" is at index 0, adding "DRILL" returns 0 and Count does not
            ' change.
            If Not CheckingExistingItem(MyCategory.Name) Then
                ' Inserting at Count appends, so the new index is Count - 1.
                Me.Insert(Me.Count, MyCategory)
            Else
                Return Me.IndexOf(Me.Item(MyCategory.Name))
            End If
            Return Me.Count - 1
        End Function

        Public Overloads Function Add(ByVal MyCategory As Action, ByVal MyCheck As Boolean) As Integer
            ' If MyCheck is False, the action is always appended, even when its name is already
            ' present.
            If MyCheck Then
                If CheckingExistingItem(MyCategory.Name) Then
                    Return Me.IndexOf(Me.Item(MyCategory.Name))
                End If
            End If
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End Function

        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            ' An empty list returns False before Key is used, so a Nothing key only fails when the
            ' list has items.
            If Me.Count <= 0 Then
                Return False
            End If
            For Each oDim In Me
                If oDim.Name.ToUpper.Equals(Key.ToUpper) Then
                    Return True
                End If
            Next oDim
            Return False
        End Function

        Public Default ReadOnly Property Item(ByVal Mykey As String) As Action
            Get
                If Me.Count <= 0 Then
                    ' Both an empty list and a failed scan end at the shared Return Nothing.
                    GoTo cancelingGet
                End If
                For Each oDim In Me
                    If oDim.Name.ToUpper.Equals(Mykey.ToUpper) Then
                        Return oDim
                    End If
                Next oDim
cancelingGet:
                Return Nothing
            End Get
        End Property

#Region " Member Variables "
        Private mvarObjectID As String
        Private mvarShortTooltip As String
        Private mvarCube As Cube
#End Region

    End Class
End Namespace
