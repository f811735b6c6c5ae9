Imports System.ComponentModel

''' <summary>
''' Plain holder for a placeholder control's position, size and name; values are stored as given,
''' with no checks.
''' </summary>
Public Class DrawHelperRect
    'private variables
    Private P_X As Integer  'left in the twip system for upper left corner
    Private P_Y As Integer  'top in the twip system for upper left corner
    Private P_H As Integer ' the height in the twip system for the rectangle 
    Private P_W As Integer ' the width in the twip system for the rectangle 
    Private P_Name As String
    ''' <summary>
    ''' Right and Bottom are stored, not derived: setting Left or Width leaves Right unchanged, so with Left 100 and Width
    ''' 50 the caller must set Right to 150 itself.
    ''' </summary>
    Private P_X2 As Integer
    Private P_Y2 As Integer

    <CategoryAttribute("Layout"), DescriptionAttribute("The constructor of the controlinfo class.")> _
         Public Sub New()
        ' Nothing assigned to an Integer is 0, so a new instance starts at the origin with zero
        ' size.
        P_X = Nothing
        P_Y = Nothing
        P_H = Nothing
        P_W = Nothing
        ' Name starts empty rather than Nothing.
        P_Name = ""
        P_X2 = Nothing
        P_Y2 = Nothing

    End Sub

    <DescriptionAttribute("The left location of the fake control."), CategoryAttribute("Layout")> _
    Public Property Left() As Integer
        Get
            Return P_X
        End Get
        Set(ByVal value As Integer)
            P_X = value
        End Set
    End Property
    <DescriptionAttribute("The top location of the fake control."), CategoryAttribute("Layout")> _
    Public Property Top() As Integer
        Get
            Return P_Y
        End Get
        Set(ByVal value As Integer)
            P_Y = value
        End Set
    End Property
    <DescriptionAttribute("The height of the fake control."), CategoryAttribute("Layout")> _
    Public Property Height() As Integer
        Get
            Return P_H
        End Get
        Set(ByVal value As Integer)
            P_H = value
        End Set
    End Property
    <CategoryAttribute("Layout"), _
       DescriptionAttribute("The width of the fake control.")> _
           Public Property Width() As Integer
        Get
            Return P_W
        End Get
        Set(ByVal value As Integer)
            P_W = value
        End Set
    End Property
    <DescriptionAttribute("The name of the fake control."), CategoryAttribute("Layout")> _
    Public Property Name() As String
        Get
            Return P_Name
        End Get
        Set(ByVal value As String)
            P_Name = value
        End Set
    End Property
    <DescriptionAttribute("The left + width of the fake control."), CategoryAttribute("Layout")> _
    Public Property Right() As Integer
        Get
            Return P_X2
        End Get
        Set(ByVal value As Integer)
            P_X2 = value
        End Set
    End Property
    <DescriptionAttribute("The top + height of the fake control."), CategoryAttribute("Layout")> _
    Public Property Bottom() As Integer
        Get
            Return P_Y2
        End Get
        Set(ByVal value As Integer)
            P_Y2 = value
        End Set
    End Property

End Class
