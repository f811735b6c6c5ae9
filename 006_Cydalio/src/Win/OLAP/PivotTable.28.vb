' Keeps the grid's switches for total and average rows as Boolean entries in the shared
' PivotProperties collection, stored by name. Each getter reads its entry and falls back to False.
' Each setter writes its entry, turns off the opposite top/bottom entry when switching on, and
' then calls OnInsertPropertyChanged(True). ResetInsertProperties rewrites these entries directly
' rather than through the setters, so pairs become exclusive without the change call. The
' properties and the reset share state only through PivotProperties.
#Region " Imports "

Imports Cydalio.Common
Imports Cydalio.Common.ComponentModel
Imports Cydalio.Common.ImageManager
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Efdb
Imports Cydalio.Win.Olap.Controllers
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.Editors

#End Region

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region " Public Properties - Editing "

#Region " Insert "

#Region " Infrastructure "

        ''' <summary>
        ''' Goes through the properties and, for each insert property found, switches it on
        ''' and switches its opposite off through the property setters
        ''' </summary>
        Protected Overridable Sub ResetInsertProperties()

            ' Returns quietly when there is no collection yet, leaving every insert entry as it
            ' was.
            If Me.PivotProperties Is Nothing Then
                Return
            End If

            If Me.PivotProperties.Count <= 0 Then
                Return
            End If
            ' Each matching entry forces itself True and its partner False, so when both partners
            ' are present the one enumerated later wins. For example, with InsertSumTop listed
            ' before InsertSumBottom, the pass ends with Top False and Bottom True. Entries with
            ' other names are skipped.
            For Each prop As PivotProperty In Me.PivotProperties
                Dim propName As String = prop.Name
                If propName = "InsertSumTop" Then
                    ' This writes through PivotProperties, not the property setters, so
                    ' OnInsertPropertyChanged is not raised during the reset.
                    Me.PivotProperties.SetProperty("InsertSumTop", GetType(Boolean), True)
                    Me.PivotProperties.SetProperty("InsertSumBottom", GetType(Boolean), False)
                ElseIf propName = "InsertSumBottom" Then
                    Me.PivotProperties.SetProperty("InsertSumBottom", GetType(Boolean), True)
                    Me.PivotProperties.SetProperty("InsertSumTop", GetType(Boolean), False)
                ElseIf propName = "InsertAverageTop" Then
                    Me.PivotProperties.SetProperty("InsertAverageTop", GetType(Boolean), True)
                    Me.PivotProperties.SetProperty("InsertAverageBottom", GetType(Boolean), False)
                ElseIf propName = "InsertAverageBottom" Then
                    Me.PivotProperties.SetProperty("InsertAverageBottom", GetType(Boolean), True)
                    Me.PivotProperties.SetProperty("InsertAverageTop", GetType(Boolean), False)
                ElseIf propName = "InsertSumLeft" Then
                    ' Left/Right pairs get the same one-wins treatment here, although their
                    ' setters below leave the partner unchanged.
                    Me.PivotProperties.SetProperty("InsertSumLeft", GetType(Boolean), True)
                    Me.PivotProperties.SetProperty("InsertSumRight", GetType(Boolean), False)
                ElseIf propName = "InsertSumRight" Then
                    Me.PivotProperties.SetProperty("InsertSumRight", GetType(Boolean), True)
                    Me.PivotProperties.SetProperty("InsertSumLeft", GetType(Boolean), False)
                ElseIf propName = "InsertAverageLeft" Then
                    Me.PivotProperties.SetProperty("InsertAverageLeft", GetType(Boolean), True)
                    Me.PivotProperties.SetProperty("InsertAverageRight", GetType(Boolean), False)
                ElseIf propName = "InsertAverageRight" Then
                    Me.PivotProperties.SetProperty("InsertAverageRight", GetType(Boolean), True)
                    Me.PivotProperties.SetProperty("InsertAverageLeft", GetType(Boolean), False)
                End If
            Next

        End Sub

#End Region

#Region " InsertSumTop "

        ''' <summary>
        ''' Inserts a Total Row at the Top of the Pivot Grid
        ''' </summary>
        Public Property InsertSumTop() As Boolean

            Get
                Dim fLevel As PivotProperty = Me.PivotProperties("InsertSumTop")
                ' A missing entry or a Nothing value reads as False, so an unset grid reports no
                ' top sum row. A stored value that CBool cannot convert throws
                ' InvalidCastException.
                If (fLevel IsNot Nothing AndAlso fLevel.Value IsNot Nothing) Then
                    Return CBool(fLevel.Value)

                Else
                    Return False
                End If
            End Get

            Set(ByVal value As Boolean)

                Me.PivotProperties.SetProperty("InsertSumTop", GetType(Boolean), value)
                ' Only switching on clears InsertSumBottom. Setting False leaves Bottom as it was,
                ' so this setter never leaves both True, but both can end up False.
                If (value) Then Me.PivotProperties.SetProperty("InsertSumBottom", GetType(Boolean), False)
                ' Called after both writes so the handler sees a consistent pair. It is called
                ' even when the value did not change.
                Me.OnInsertPropertyChanged(True)

            End Set

        End Property

#End Region

#Region " InsertSumBottom "

        ''' <summary>
        ''' Inserts a Total Row at the Bottom of the Pivot Grid
        ''' </summary>
        Public Property InsertSumBottom() As Boolean

            Get
                Dim fLevel As PivotProperty = Me.PivotProperties("InsertSumBottom")
                ' Same fallback as InsertSumTop: a missing or Nothing entry reads as False.
                If (fLevel IsNot Nothing AndAlso fLevel.Value IsNot Nothing) Then
                    Return CBool(fLevel.Value)

                Else
                    Return False
                End If
            End Get

            Set(ByVal value As Boolean)

                Me.PivotProperties.SetProperty("InsertSumBottom", GetType(Boolean), value)
                ' Mirror of InsertSumTop: turning this on turns InsertSumTop off.
                If (value) Then Me.PivotProperties.SetProperty("InsertSumTop", GetType(Boolean), False)
                Me.OnInsertPropertyChanged(True)

            End Set

        End Property

#End Region

#Region " InsertSumLeft "

        ''' <summary>
        ''' Inserts a Total Row at the Left of the Pivot Grid
        ''' </summary>
        Public Property InsertSumLeft() As Boolean

            Get
                Dim fLevel As PivotProperty = Me.PivotProperties("InsertSumLeft")
                ' Same fallback as the other getters: a missing or Nothing entry reads as False.
                If (fLevel IsNot Nothing AndAlso fLevel.Value IsNot Nothing) Then
                    Return CBool(fLevel.Value)

                Else
                    Return False
                End If
            End Get

            Set(ByVal value As Boolean)

                ' Unlike the top/bottom setters, this writes InsertSumLeft alone and
                ' InsertSumRight keeps its value. Setting both True one after the other leaves
                ' both True until ResetInsertProperties runs.
                Me.PivotProperties.SetProperty("InsertSumLeft", GetType(Boolean), value)
                Me.OnInsertPropertyChanged(True)

            End Set

        End Property

#End Region

#Region " InsertSumRight "

        ''' <summary>
        ''' Inserts a Total Row at the Right of the Pivot Grid
        ''' </summary>
        Public Property InsertSumRight() As Boolean

            Get
                Dim fLevel As PivotProperty = Me.PivotProperties("InsertSumRight")
                ' Same fallback as the other getters: a missing or Nothing entry reads as False.
                If (fLevel IsNot Nothing AndAlso fLevel.Value IsNot Nothing) Then
                    Return CBool(fLevel.Value)

                Else
                    Return False

                End If
            End Get

            Set(ByVal value As Boolean)

                ' Writes InsertSumRight alone; InsertSumLeft is not cleared here.
                Me.PivotProperties.SetProperty("InsertSumRight", GetType(Boolean), value)
                Me.OnInsertPropertyChanged(True)

            End Set

        End Property

#End Region

#Region " InsertAverageTop "

        ''' <summary>
        ''' Inserts an Average Row at the Top of the Pivot Grid
        ''' </summary>
        Public Property InsertAverageTop() As Boolean

            Get
                Dim fLevel As PivotProperty = Me.PivotProperties("InsertAverageTop")
                ' Same fallback as the other getters: a missing or Nothing entry reads as False.
                If (fLevel IsNot Nothing AndAlso fLevel.Value IsNot Nothing) Then
                    Return CBool(fLevel.Value)

                Else
                    Return False

                End If
            End Get

            Set(ByVal value As Boolean)

                Me.PivotProperties.SetProperty("InsertAverageTop", GetType(Boolean), value)
                ' Switching on clears InsertAverageBottom. Setting False leaves Bottom untouched.
                If (value) Then Me.PivotProperties.SetProperty("InsertAverageBottom", GetType(Boolean), False)
                ' Called after the pair is settled, the same as in the sum setters.
                Me.OnInsertPropertyChanged(True)

            End Set

        End Property

#End Region

#Region " InsertAverageBottom "

        ''' <summary>
        ''' Inserts an Average Row at the Bottom of the Pivot Grid
        ''' </summary>
        Public Property InsertAverageBottom() As Boolean

            Get
                Dim fLevel As PivotProperty = Me.PivotProperties("InsertAverageBottom")
                ' Same fallback as the other getters: a missing or Nothing entry reads as False.
                If (fLevel IsNot Nothing AndAlso fLevel.Value IsNot Nothing) Then
                    Return CBool(fLevel.Value)

                Else
                    Return False

                End If
            End Get

            Set(ByVal value As Boolean)

                Me.PivotProperties.SetProperty("InsertAverageBottom", GetType(Boolean), value)
                ' Mirror of InsertAverageTop: turning this on turns InsertAverageTop off, so at
                ' most one of the pair is True after this setter.
                If (value) Then Me.PivotProperties.SetProperty("InsertAverageTop", GetType(Boolean), False)
                Me.OnInsertPropertyChanged(True)

            End Set

        End Property

#End Region

#End Region

#End Region

    End Class
End Namespace
