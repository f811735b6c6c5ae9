' Keeps an ordered list of CVInnerFunction items that can be looked up by FunctionItemName. When
' asked, it keeps names unique by renaming an item before adding it. Add depends on
' CheckingExistingItem and GetName, and both compare names exactly and case-sensitively.
Imports Cydalio.Common.Strings
Namespace Connectors.Olap
Public Class CVInnerFunctions
    Inherits System.Collections.Generic.List(Of CVInnerFunction)
    ''' <summary>
    ''' When MyCheck is true and the name is already taken, the passed object's own FunctionItemName
    ''' is changed before it is appended. When MyCheck is false, duplicate names can go in. The
    ''' return value is the new item's index.
    ''' </summary>
    Public Function Add(ByVal MyCategory As CVInnerFunction, ByVal MyCheck As Boolean) As Integer
        Dim MyNewName As String
        Dim HaveItem As Boolean
        If MyCheck Then
            HaveItem = CheckingExistingItem(MyCategory.FunctionItemName)
            If HaveItem Then
                MyNewName = GetName(MyCategory.FunctionItemName)
                MyCategory.FunctionItemName = MyNewName
                Me.Insert(Me.Count, MyCategory)
                Return Me.IndexOf(MyCategory)
            Else
                Me.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            End If
        Else
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End If
    End Function
    ''' <summary>
    ''' Searches in list order and returns the first exact match, or Nothing if there is none.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As CVInnerFunction
        Get
            Dim HaveItem As Boolean
            Dim MyTempItem As CVInnerFunction = Nothing
            If Me.Count <= 0 Then
                HaveItem = False
            Else
                Dim MyItem As CVInnerFunction
                For Each MyItem In Me
                    HaveItem = MyItem.FunctionItemName.Equals(Mykey)
                    If HaveItem Then
                        MyTempItem = MyItem
                        Exit For
                    End If
                Next
            End If
            Return MyTempItem
        End Get
    End Property


    ''' <summary>
    ''' 检查是否有对应的Key存在于集合中
    ''' </summary>
    Friend Function CheckingExistingItem(ByVal Key As String) As Boolean
        Dim HaveItem As Boolean
        Dim mcurrentItem As CVInnerFunction
        If Me.Count <= 0 Then
            HaveItem = False
        Else
            For i As Integer = 0 To Me.Count - 1
                mcurrentItem = MyBase.Item(i)
                HaveItem = mcurrentItem.FunctionItemName.Equals(Key)
                If HaveItem = True Then
                    Exit For
                End If
            Next
        End If
        Return HaveItem
    End Function
    ''' <summary>
    ''' Tries MyPrefix followed by 1 through 1000 and returns the first unused name. For example,
    ''' with "Sum" and "Sum1" present, it returns "Sum2".
    ''' </summary>
    Friend Function GetName(ByVal MyPrefix As String) As String
        Dim NiName As String
        NiName = MyPrefix

        Dim i As Integer = 1
        For i = 1 To 1000
            NiName = MyPrefix & i.ToString
            If CheckingExistingItem(NiName) = True Then

            Else
                Return NiName
            End If
        Next
        ' By this point NiName is MyPrefix & "1000", so the GUID text is added after that.
        Return NiName & GuidHelper.GetGUID(False, True)
    End Function

End Class
End Namespace
