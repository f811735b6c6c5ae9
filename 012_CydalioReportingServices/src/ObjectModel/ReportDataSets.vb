' Keeps a report's data sets as an ordered list looked up by position or by name, tied to the
' Report given at construction, through which the server is reached. Add asks CheckingExistingItem
' for the name before it appends through Insert. Insert itself does no name check, so names stay
' unique only for sets added through Add. Name matching uses String.Equals, so it is
' case-sensitive.
Namespace ObjectModel
	Public Class ReportDataSets
		Inherits BaseCollectionObject

		Dim mvarReport As Report

		Public Sub New(ByVal MyReport As Report)
			mvarReport = MyReport
		End Sub
        Public Function Add(ByVal MyCategory As ReportDataSet) As Integer

            ' A name already in the list is never added twice; the position of the set with that
            ' name is returned instead of a new index.
            If CheckingExistingItem(MyCategory.Name) Then
                Return Me.IndexOf(Me.Item(MyCategory.Name))
            End If

            Me.Insert(Me.List.Count, MyCategory)
            ' Insert put the set at the old count, which is now Count - 1; with two sets it goes
            ' in at index 2 and 2 is returned.
            Return Me.List.Count - 1
        End Function

        Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As ReportDataSet)
            Me.List.Insert(MyIndex, MyCategory)
        End Sub

        Public Sub Remove(ByVal MyCategory As ReportDataSet)
            Me.List.Remove(MyCategory)
        End Sub

        Public Function Contains(ByVal MyCategory As ReportDataSet) As Boolean
            Return Me.List.Contains(MyCategory)
        End Function

        Default Public ReadOnly Property Item(ByVal MyIndex As Integer) As ReportDataSet
            Get
                Return List(MyIndex)
            End Get
        End Property


        Default Public ReadOnly Property Item(ByVal Key As String) As ReportDataSet
            Get
                Dim MyReportDataSet As ReportDataSet
                For Each MyReportDataSet In Me.List
                    ' Only the first set whose name matches exactly is returned, so a case variant
                    ' of a name is not found.
                    If MyReportDataSet.Name.Equals(Key) Then
                        Return MyReportDataSet
                    End If
                Next

                ' Callers get Nothing for an unknown name and must check for it.
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property ModuleName() As String
            Get
                ' The runtime type is used, so a subclass reports its own full name.
                Return Me.GetType().FullName
            End Get
        End Property

        Public ReadOnly Property Report() As Report
            Get
                Return mvarReport
            End Get
        End Property

        Public ReadOnly Property Server() As ReportServer
            Get
                ' The server is read from the report on each call rather than stored here.
                Return mvarReport.Server
            End Get
        End Property

        Public Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim I As Integer
            Dim MyReportDataSet As ReportDataSet

            ' An empty list returns False at once without scanning.
            If Me.Count <= 0 Then
                Return False
            End If

            Dim Found As Boolean = False
            For I = 0 To Me.Count - 1
                MyReportDataSet = Me.Item(I)
                If MyReportDataSet.Name.Equals(Key) Then
                    Found = True
                    Exit For
                End If
            Next I

            If Found Then
                Return True
            Else
                Return False
            End If

        End Function
     End Class
End Namespace
