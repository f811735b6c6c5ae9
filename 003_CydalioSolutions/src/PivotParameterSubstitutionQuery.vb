''' <summary>
''' Holds a query's command text, one substitution rule and one data source, and creates an empty
''' default for any of them that is unset when read. Clone builds a new query from these three
''' parts. Reset puts all three back to fresh defaults. IsValid reports true only when the command
''' text is non-blank and both the rule and the data source report themselves valid.
''' </summary>
Public Class PivotParameterSubstitutionQuery
    Implements IPivotParameterSubstitutionQuery

#Region " Private "
    Private mvarCommandText As String
    Private mvarRule As IPivotParameterSubstitutionItem
    Private mvarDataSource As PivotParameterDataSource
#End Region

#Region " Constructors "
    Public Sub New()
        Me.mvarCommandText = String.Empty
        Me.mvarRule = New PivotParameterSubstitutionItem
        Me.mvarDataSource = New PivotParameterDataSource
    End Sub
#End Region

#Region " Public "
    ''' <summary>
    ''' Rule and DataSource are read through their properties, so a field set to Nothing gets a new
    ''' default before Clone is called on it.
    ''' </summary>
    Public Function Clone() As PivotParameterSubstitutionQuery Implements IPivotParameterSubstitutionQuery.Clone
        Dim mynewPivotParameterSubstitutionQuery As New PivotParameterSubstitutionQuery
        With mynewPivotParameterSubstitutionQuery
            If True Then
                .CommandText = Me.mvarCommandText
            End If
            If True Then
                .DataSource = Me.DataSource.Clone
            End If
            If True Then
                'Rule is ready by default.
                .Rule = Me.Rule.Clone()
            End If
        End With
        Clone = mynewPivotParameterSubstitutionQuery
    End Function

    ''' <summary>
    ''' Fields get fresh instances rather than being cleared, so objects handed out earlier keep
    ''' their old state.
    ''' </summary>
    Public Sub Reset() Implements IPivotParameterSubstitutionQuery.Reset
        Me.mvarCommandText = String.Empty
        Me.mvarRule = New Cydalio.Solutions.PivotParameterSubstitutionItem()
        Me.mvarDataSource = New Cydalio.Solutions.PivotParameterDataSource()
    End Sub

    Public Property DataSource() As PivotParameterDataSource Implements IPivotParameterSubstitutionQuery.DataSource
        Get
            If mvarDataSource Is Nothing Then
                mvarDataSource = New PivotParameterDataSource
            End If
            DataSource = mvarDataSource
        End Get
        Set(ByVal Value As PivotParameterDataSource)
            ' Nothing is accepted here; the getter then supplies a new empty data source on the
            ' next read.
            mvarDataSource = Value
        End Set
    End Property

    Public Property CommandText() As String Implements IPivotParameterSubstitutionQuery.CommandText
        Get
            ' Stores Empty in place of Nothing, so this getter never returns Nothing.
            If String.IsNullOrEmpty(Me.mvarCommandText) Then
                Me.mvarCommandText = String.Empty
            End If
            CommandText = Me.mvarCommandText
        End Get
        Set(ByVal Value As String)
            Me.mvarCommandText = Value
        End Set
    End Property

    Public Property Rule() As IPivotParameterSubstitutionItem Implements IPivotParameterSubstitutionQuery.Rule
        Get
            If mvarRule Is Nothing Then
                'Lets instantiate the class.
                mvarRule = New PivotParameterSubstitutionItem
            End If
            Rule = mvarRule
        End Get
        Set(ByVal value As IPivotParameterSubstitutionItem)
            mvarRule = value
        End Set
    End Property

    Public ReadOnly Property IsValid() As Boolean Implements IPivotParameterSubstitutionQuery.IsValid
        Get
            ' Whitespace-only text such as "   " trims to length 0 and is invalid.
            IsValid = (Len(Trim(Me.CommandText)) > 0)
            If IsValid Then
                ' The data source is checked only after the command text and the rule have passed.
                If Me.Rule.IsValid() Then
                    If Not Me.DataSource.IsValid() Then
                        IsValid = False
                    End If
                Else
                    IsValid = False
                End If
            End If
        End Get
    End Property

#End Region

End Class
