' Keeps the pivot grid's insert-summary settings in the shared PivotProperties store under keys
' that match the property names, instead of in fields, so the grid holds no copies of its own.
' Getters fall back to False or String.Empty when the entry or its value is Nothing. Every setter
' writes through SetProperty with an explicit type and then calls OnInsertPropertyChanged(True).
' The two Boolean average flags are kept mutually exclusive, while the eight string selections are
' independent of each other.
Imports Cydalio.Win.Resources
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Control
Imports Cydalio.Solutions.Pivot
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports Cydalio.Solutions
Imports Cydalio.Olap.Controls
Imports System.ComponentModel.Design.Serialization
Imports System.ComponentModel.Design
Imports Fields = Cydalio.Win.Resources.GFields
Imports GCommand = Cydalio.Win.Resources.GConfig.Commands

Namespace Win.OLAP

Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

    ''' <summary>
    ''' Turning this on clears InsertAverageRight, so at most one side carries the average flag;
    ''' turning it off leaves the right flag as it was.
    ''' </summary>
    Public Property InsertAverageLeft() As Boolean
        Get
            Dim res As Boolean
            Dim Prop As PivotProperty = PivotProperties("InsertAverageLeft")
            If (Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing) Then
                ' CBool converts whatever object is stored, so a value such as the string "True"
                ' reads as True, but a value that cannot be converted throws InvalidCastException
                ' instead of falling back to False.
                res = CBool(Prop.Value())
            Else
                res = False
            End If
            Return res
        End Get
        Set(ByVal value As Boolean)
            PivotProperties.SetProperty("InsertAverageLeft", GetType(Boolean), value)
            ' The opposite key is cleared with SetProperty directly, not through the
            ' InsertAverageRight setter, so a single assignment raises only one
            ' OnInsertPropertyChanged call. For example, starting with both flags False, setting
            ' Left to True gives Left=True, Right=False. Then setting Right to True gives
            ' Right=True, Left=False.
            If value Then
                PivotProperties.SetProperty("InsertAverageRight", GetType(Boolean), False)
            End If
            OnInsertPropertyChanged(True)
        End Set
    End Property

    ''' <summary>
    ''' Mirror of InsertAverageLeft: setting this to True clears the left flag in the same step, and
    ''' False touches nothing else.
    ''' </summary>
    Public Property InsertAverageRight() As Boolean
        Get
            Dim res As Boolean
            Dim Prop As PivotProperty = PivotProperties("InsertAverageRight")
            If (Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing) Then
                res = CBool(Prop.Value())
            Else
                res = False
            End If
            Return res
        End Get
        Set(ByVal value As Boolean)
            PivotProperties.SetProperty("InsertAverageRight", GetType(Boolean), value)
            If value Then
                PivotProperties.SetProperty("InsertAverageLeft", GetType(Boolean), False)
            End If
            OnInsertPropertyChanged(True)
        End Set
    End Property

    ''' <summary>
    ''' These string selections are not cleared by one another or by the average flags, so top,
    ''' bottom, left and right can all hold values at the same time.
    ''' </summary>
    Public Property InsertSumTopSelected() As String
        Get
            Dim res As String
            Dim Prop As PivotProperty = PivotProperties("InsertSumTopSelected")
            If (Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing) Then
                res = CStr(Prop.Value())
            Else
                ' A stored Nothing reads back as String.Empty, so callers never see Nothing here
                ' and cannot tell "never set" apart from "set to empty".
                res = String.Empty
            End If
            Return res
        End Get
        Set(ByVal value As String)
            PivotProperties.SetProperty("InsertSumTopSelected", GetType(String), value)
            ' The change handler is called even when the new value equals the old one, because the
            ' setter does not compare before writing.
            OnInsertPropertyChanged(True)
        End Set
    End Property

    Public Property InsertSumBottomSelected() As String
        Get
            Dim res As String
            Dim Prop As PivotProperty = PivotProperties("InsertSumBottomSelected")
            If (Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing) Then
                res = CStr(Prop.Value())
            Else
                res = String.Empty
            End If
            Return res
        End Get
        Set(ByVal value As String)
            PivotProperties.SetProperty("InsertSumBottomSelected", GetType(String), value)
            OnInsertPropertyChanged(True)
        End Set
    End Property

    Public Property InsertSumLeftSelected() As String
        Get
            Dim res As String
            Dim Prop As PivotProperty = PivotProperties("InsertSumLeftSelected")
            If (Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing) Then
                res = CStr(Prop.Value())
            Else
                res = String.Empty
            End If
            Return res
        End Get
        Set(ByVal value As String)
            PivotProperties.SetProperty("InsertSumLeftSelected", GetType(String), value)
            OnInsertPropertyChanged(True)
        End Set
    End Property

    Public Property InsertSumRightSelected() As String
        Get
            Dim res As String
            Dim Prop As PivotProperty = PivotProperties("InsertSumRightSelected")
            If (Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing) Then
                res = CStr(Prop.Value())
            Else
                res = String.Empty
            End If
            Return res
        End Get
        Set(ByVal value As String)
            PivotProperties.SetProperty("InsertSumRightSelected", GetType(String), value)
            OnInsertPropertyChanged(True)
        End Set
    End Property

   ''' <summary>
   ''' Same read/write pattern as the sum selections, but under the average key, so sum and average
   ''' selections for the same edge are stored separately.
   ''' </summary>
   Public Property InsertAverageTopSelected() As String
        Get
            Dim res As String
            Dim Prop As PivotProperty = PivotProperties("InsertAverageTopSelected")
            If (Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing) Then
                res = CStr(Prop.Value())
            Else
                res = String.Empty
            End If
            Return res
        End Get
        Set(ByVal value As String)
            PivotProperties.SetProperty("InsertAverageTopSelected", GetType(String), value)
            OnInsertPropertyChanged(True)
        End Set
    End Property

   Public Property InsertAverageBottomSelected() As String
        Get
            Dim res As String
            Dim Prop As PivotProperty = PivotProperties("InsertAverageBottomSelected")
            If (Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing) Then
                res = CStr(Prop.Value())
            Else
                res = String.Empty
            End If
            Return res
        End Get
        Set(ByVal value As String)
            PivotProperties.SetProperty("InsertAverageBottomSelected", GetType(String), value)
            OnInsertPropertyChanged(True)
        End Set
    End Property

    Public Property InsertAverageLeftSelected() As String
        Get
            Dim res As String
            Dim Prop As PivotProperty = PivotProperties("InsertAverageLeftSelected")
            If (Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing) Then
                res = CStr(Prop.Value())
            Else
                res = String.Empty
            End If
            Return res
        End Get
        Set(ByVal value As String)
            PivotProperties.SetProperty("InsertAverageLeftSelected", GetType(String), value)
            OnInsertPropertyChanged(True)
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not touch InsertAverageRight; the Boolean flag and this selection string
    ''' are stored under separate keys and change independently.
    ''' </summary>
    Public Property InsertAverageRightSelected() As String
        Get
            Dim res As String
            Dim Prop As PivotProperty = PivotProperties("InsertAverageRightSelected")
            If (Prop IsNot Nothing AndAlso Prop.Value IsNot Nothing) Then
                res = CStr(Prop.Value())
            Else
                res = String.Empty
            End If
            Return res
        End Get
        Set(ByVal value As String)
            PivotProperties.SetProperty("InsertAverageRightSelected", GetType(String), value)
            OnInsertPropertyChanged(True)
        End Set
    End Property

End Class
End Namespace
