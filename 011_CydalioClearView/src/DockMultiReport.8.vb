' Looks up chart settings for a docked multi-report by finding a form that implements
' IPivotGraphSettings and asking that form for them. Both properties search in the same order: the
' owner form, then the parent form, then each form in Application.OpenForms in collection order.
' The first form that implements the interface supplies the answer. When no form qualifies, the
' result is Nothing, so callers must allow for having no settings source.
Option Strict Off

Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source

Partial Public Class DockMultiReport
    Inherits CVMultiReport

#Region " Chart Settings "
    ''' <summary>
    ''' The whole settings object comes from the first form found, so the search order decides which
    ''' form wins when several implement the interface.
    ''' </summary>
    Public Overrides ReadOnly Property PivotGraphSettings() As PivotGraphSettings
        Get
            Dim f As Form
            Dim forms As FormCollection
            Dim ty As Type
            Dim pgs As PivotGraphSettings

            f = Me.OwnerForm
            If Not f Is Nothing Then
                ' GetInterface matches on the interface's full name and returns Nothing when the
                ' form does not implement it, so this form is skipped.
                ty = f.GetType.GetInterface(GetType(IPivotGraphSettings).ToString)
                If ty IsNot Nothing AndAlso ty.IsInterface Then
                    pgs = CType(f, IPivotGraphSettings).PivotGraphSettings
                    Return pgs
                End If
            End If

            f = Me.ParentForm
            If Not f Is Nothing Then
                ty = f.GetType.GetInterface(GetType(IPivotGraphSettings).ToString)
                If ty IsNot Nothing AndAlso ty.IsInterface Then
                    pgs = CType(f, IPivotGraphSettings).PivotGraphSettings
                    Return pgs
                End If
            End If

            ' Used only when neither the owner form nor the parent form supplies settings.
            forms = Application.OpenForms
            If forms IsNot Nothing AndAlso forms.Count > 0 Then
                ' Each item is assigned to the Form variable; Option Strict Off allows this
                ' implicit conversion from the collection's items.
                For Each f In forms
                    ty = f.GetType.GetInterface(GetType(IPivotGraphSettings).ToString)
                    If ty IsNot Nothing AndAlso ty.IsInterface Then
                        pgs = CType(f, IPivotGraphSettings).PivotGraphSettings
                        Return pgs
                    End If
                Next
            End If

            ' Reached only when no form in all three steps implements the interface.
            pgs = Nothing
            Return pgs
        End Get
    End Property

    ''' <summary>
    ''' Uses the same search as PivotGraphSettings but asks the found form for the single setting
    ''' matching MyGraphType.
    ''' </summary>
    Default Public Overrides ReadOnly Property PivotGraphSetting(ByVal MyGraphType As Solutions.CurrentMemberGraphType) As Cydalio.Common.Graph.PivotGraphSetting
        Get
            Dim f As Form
            Dim forms As FormCollection
            Dim ty As Type
            Dim pgs As PivotGraphSetting

            f = Me.OwnerForm
            If Not f Is Nothing Then
                ty = f.GetType.GetInterface(GetType(IPivotGraphSettings).ToString)
                If ty IsNot Nothing AndAlso ty.IsInterface Then
                    pgs = CType(f, IPivotGraphSettings).PivotGraphSetting(MyGraphType)
                    Return pgs
                End If
            End If

            f = Me.ParentForm
            If Not f Is Nothing Then
                ty = f.GetType.GetInterface(GetType(IPivotGraphSettings).ToString)
                If ty IsNot Nothing AndAlso ty.IsInterface Then
                    pgs = CType(f, IPivotGraphSettings).PivotGraphSetting(MyGraphType)
                    Return pgs
                End If
            End If

            forms = Application.OpenForms
            If forms IsNot Nothing AndAlso forms.Count > 0 Then
                For Each f In forms
                    ty = f.GetType.GetInterface(GetType(IPivotGraphSettings).ToString)
                    If ty IsNot Nothing AndAlso ty.IsInterface Then
                        pgs = CType(f, IPivotGraphSettings).PivotGraphSetting(MyGraphType)
                        Return pgs
                    End If
                Next
            End If

            ' Callers get Nothing both here and when a found form itself returns Nothing for
            ' MyGraphType.
            pgs = Nothing
            Return pgs
        End Get
    End Property
#End Region
End Class
