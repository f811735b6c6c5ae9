' Three interface members of this tree control take their values from the form that holds it
' rather than from the control itself. Each getter finds the containing form with FindForm, uses
' reflection to test whether that form's type implements the matching interface, and if so returns
' the form's own value. If there is no form or the test fails, the getter returns a default: False
' for tooltips, Nothing for the tooltip component, and LicenseEnum.None for the license. No result
' is stored, so each read reflects the control's current parent.
Option Strict Off

Imports Cydalio.Common.Constants
Imports System.ComponentModel
Imports Cydalio.Common
Imports C1.Win.C1Input
Imports Cydalio.Common.enums
Imports Cydalio.DBServer
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors
Imports System.Windows.Forms
Imports Cydalio.MarketData

Namespace Win.OLAP

    Partial Public Class CubeObjectsSource
        Inherits TreeView
        Implements IColorSchema
        Implements ISuperToolTip
        Implements ILicense

#Region "A) ----------- Drag & Drop ------------ "

#End Region

#Region "ISuperToolTip Properties"

        Public Overridable Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
            Get
                Dim ParentForm As Form
                Dim IsMarketDataInstalled As Boolean

                Dim TypeToCheck As Type = Nothing

                ' FindForm returns Nothing while the control is not yet placed on a form, so a
                ' read during construction gives the default.
                ParentForm = Me.FindForm()
                If Not ParentForm Is Nothing Then
                    ' GetInterface looks the interface up by its full name and returns Nothing
                    ' when the form's type does not implement ISuperToolTip.
                    TypeToCheck = ParentForm.GetType.GetInterface(GetType(ISuperToolTip).FullName)
                End If

                Dim IsISuperToolTip As Boolean

                If TypeToCheck Is Nothing Then
                    IsISuperToolTip = False
                Else
                    IsISuperToolTip = TypeToCheck.IsInterface
                End If

                ' For example, a control on a plain Form that lacks ISuperToolTip reads False
                ' here, even though the form exists.
                If (ParentForm Is Nothing) OrElse (Not IsISuperToolTip) Then
                    IsMarketDataInstalled = False
                Else
                    ' The cast is reached only after the interface test passes, so it cannot fail
                    ' with an invalid cast.
                    IsMarketDataInstalled = CType(ParentForm, ISuperToolTip).ShowToolTips
                End If

                Return IsMarketDataInstalled
            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property

        Public Overridable Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
            Get
                Dim FormI As ISuperToolTip
                Dim ParentForm As Form
                Dim TypeToCheck As Type = Nothing
                Dim Result As C1.Win.C1SuperTooltip.C1SuperTooltip

                ParentForm = Me.FindForm()
                If Not ParentForm Is Nothing Then
                    ' The same reflection test as in ShowToolTips, repeated so this getter does
                    ' not depend on the other property.
                    TypeToCheck = ParentForm.GetType.GetInterface(GetType(ISuperToolTip).FullName)
                End If

                Dim IsISuperToolTip As Boolean

                If TypeToCheck Is Nothing Then
                    IsISuperToolTip = False
                Else
                    IsISuperToolTip = TypeToCheck.IsInterface
                End If

                If (Not ParentForm Is Nothing) AndAlso (IsISuperToolTip) Then
                    FormI = CType(ParentForm, ISuperToolTip)
                    Result = FormI.C1SuperTooltip
                Else
                    ' Callers receive Nothing whenever no suitable form holds the control, and
                    ' must check for it before use.
                    Result = Nothing
                End If
                Return Result
            End Get
            Set(ByVal value As C1.Win.C1SuperTooltip.C1SuperTooltip)

            End Set
        End Property


#End Region

        Public Overridable Property License() As LicenseEnum Implements ILicense.License
            Get
                Dim ParentForm As Form
                Dim TypeToCheck As Type = Nothing
                ParentForm = Me.FindForm()

                If Not ParentForm Is Nothing Then
                    ' The same lookup by full name, this time for ILicense.
                    TypeToCheck = ParentForm.GetType.GetInterface(GetType(ILicense).FullName)
                End If
                Dim IsILicense As Boolean

                If TypeToCheck Is Nothing Then
                    IsILicense = False
                Else
                    IsILicense = TypeToCheck.IsInterface
                End If

                ' Without a form that implements ILicense, the level falls back to
                ' LicenseEnum.None.
                If (ParentForm Is Nothing) OrElse (Not IsILicense) Then
                    Return LicenseEnum.None
                End If

                Dim lic As ILicense
                ' The earlier guard ensures the form implements ILicense, so this conversion
                ' succeeds.
                lic = CType(ParentForm, ILicense)
                Return (lic.License)
            End Get
            Set(ByVal value As LicenseEnum)

            End Set

        End Property


    End Class


End Namespace
