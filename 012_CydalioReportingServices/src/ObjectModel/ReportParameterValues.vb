' Holds the ReportParameterValue items belonging to one ReportParameter and reaches that
' parameter's Report and Server through it. Add appends to the end. When asked to check, Add first
' calls CheckingExistingItem and, for a Value already present, returns that item's index through
' the string Item lookup instead of appending. Items are looked up either by position or by their
' Value.
Namespace ObjectModel

    Public Class ReportParameterValues
        Inherits BaseCollectionObject

#Region " Declaraciones de Variables "

        ''' <summary>
        ''' Set only in the constructor. Report and Server both go through it, so a Nothing owner
        ''' makes those properties throw NullReferenceException.
        ''' </summary>
        Private mvarReportParameter As ReportParameter

        Public Sub New(ByVal MyReportParameter As ReportParameter)
            mvarReportParameter = MyReportParameter
        End Sub

#End Region

#Region " Metodos "

        ''' <summary>
        ''' Returns the position of the item. For example, with three items stored, a new value is
        ''' inserted at index 3, Count becomes 4 and 4 - 1 = 3 is returned.
        ''' </summary>
        Public Function Add(ByVal MyCategory As ReportParameterValue, Optional ByVal MyCheck As Boolean = False) As Integer

            Dim Existing As Boolean
            Dim Dimension As Integer

            If MyCheck = True Then
                ' The negation makes Existing True when the value is new, so only new values are
                ' appended.
                Existing = Not (Me.CheckingExistingItem(MyCategory.Value))
                If Existing = True Then
                    Me.Insert(Me.List.Count, MyCategory)
                    Dimension = Me.List.Count - 1
                Else
                    ' For a duplicate, the index is that of the stored item that matched by Value.
                    Dimension = Me.IndexOf(Me.Item(MyCategory.Value))
                End If
            Else
                ' Without the check, duplicates by Value are allowed, and the string lookup will
                ' then find only the first of them.
                Me.Insert(Me.List.Count, MyCategory)
                Dimension = Me.List.Count - 1
            End If

            Return Dimension

        End Function

        Public Sub Insert(ByVal MyIndex As Integer, ByVal MyCategory As ReportParameterValue)
            Me.List.Insert(MyIndex, MyCategory)
        End Sub

        Public Sub Remove(ByVal MyCategory As ReportParameterValue)
            Me.List.Remove(MyCategory)
        End Sub

        Public Function Contains(ByVal MyCategory As ReportParameterValue) As Boolean
            Return Me.List.Contains(MyCategory)
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal MyIndex As Integer) As ReportParameterValue
            Get
                Return CType(Me.List(MyIndex), ReportParameterValue)
            End Get
        End Property

        ''' <summary>
        ''' Walks the list in order and returns the first item whose Value equals Key, or Nothing
        ''' when none does.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Key As String) As ReportParameterValue
            Get
                Dim Objeto As ReportParameterValue
                Dim objEnum As IEnumerator = Nothing
                Dim Existe As Boolean
                Try
                    objEnum = CType(Me.List, IEnumerable).GetEnumerator
                    Do While objEnum.MoveNext
                        Objeto = CType(objEnum.Current, ReportParameterValue)
                        Existe = Objeto.Value.Equals(Key)
                        If Existe Then
                            Return Objeto
                        End If
                    Loop
                Finally
                    ' The Finally block runs even after the early Return inside the loop, so the
                    ' enumerator is disposed on every exit.
                    Existe = TypeOf objEnum Is IDisposable
                    If Existe Then
                        CType(objEnum, IDisposable).Dispose()
                    End If
                End Try
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Uses the runtime type, so a derived class reports its own full name.
        ''' </summary>
        Public Overrides ReadOnly Property ModuleName() As String
            Get
                Return Me.GetType.FullName
            End Get
        End Property

        Public ReadOnly Property ReportParameter() As ReportParameter
            Get
                Return mvarReportParameter
            End Get
        End Property

        Public ReadOnly Property Report() As Report
            Get
                Return Me.ReportParameter.Report
            End Get
        End Property

        Public ReadOnly Property Server() As ReportServer
            Get
                Return Me.ReportParameter.Server
            End Get
        End Property

        Public Function CheckingExistingItem(ByVal Key As String) As Boolean

            Dim Objeto As ReportParameterValue
            Dim I As Integer
            Dim Existe As Boolean

            If (MyBase.Count <= 0) Then
                Return False
            End If

            ' Returns on the first match, so the cost grows with the position of the match, or the
            ' whole list when there is none.
            For I = 0 To MyBase.Count - 1
                Objeto = CType(Me.Item(I), ReportParameterValue)
                Existe = Objeto.Value.Equals(Key)
                If Existe Then
                    Return True
                End If
            Next

            Return False

        End Function

#End Region

    End Class

End Namespace
