' Resolves three host-supplied settings (the ImageList24 list, the license level and the color
' schema) by searching outward from the control through the forms around it. Each getter asks the
' parent form first, then the owner form, then each open application form. It takes the value from
' the first form that implements the matching interface, and otherwise returns a fixed default.
' The color schema setter maps the chosen schema onto the main tab control's visual style and
' pushes it to every tab page.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Transactions
Imports Cydalio.ClearView.Interface
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Server
Imports Cydalio.Server.LormetroServerComm
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report

Imports Cydalio.Win.SQL
Imports Cydalio.Solutions

Imports C1FlexGridPrinter
Imports C1.Win.C1Chart
Imports Cydalio.ReportingServices

Partial Public Class DockMultiReport : Inherits CVMultiReport
#Region " Inherits "

#End Region

#Region " Members "

#End Region

#Region " Properties "

    ''' <summary>
    ''' Overrides the ImageList24 property of CVMultiReport.
    ''' </summary>
    Public Overrides ReadOnly Property ImageList24() As ImageList
        Get
            Dim ImageList As ImageList = Nothing
            Dim Form As Form = Me.ParentForm

            If Form IsNot Nothing Then
                ' GetInterface looks the interface up by its full name and returns Nothing when
                ' the form does not implement it, so the non-null test is what decides the match
                ' before the cast.
                Dim ParentType As Type = Form.GetType().GetInterface(GetType(IImageList).FullName)
                If ParentType IsNot Nothing AndAlso ParentType.IsInterface Then
                    ImageList = CType(Form, IImageList).ImageList24
                    Return ImageList
                End If
            End If

            ' Reached only when there is no parent form or it does not implement IImageList; the
            ' owner form is the second place to look.
            Form = Me.OwnerForm
            If Form IsNot Nothing Then
                Dim MdiType As Type = Form.GetType().GetInterface(GetType(IImageList).FullName)
                If MdiType IsNot Nothing AndAlso MdiType.IsInterface Then
                    ImageList = CType(Form, IImageList).ImageList24
                    Return ImageList
                End If
            End If

            ' Last resort: the first open form, in the order Application.OpenForms enumerates
            ' them, that implements IImageList supplies the list.
            Dim Forms As FormCollection = Application.OpenForms
            If Forms IsNot Nothing AndAlso Forms.Count > 0 Then
                For Each Form In Forms
                    Dim OpenType As Type = Form.GetType().GetInterface(GetType(IImageList).FullName)
                    If OpenType IsNot Nothing AndAlso OpenType.IsInterface Then
                        ImageList = CType(Form, IImageList).ImageList24
                        Return ImageList
                    End If
                Next
            End If

            ' Callers must handle Nothing here, since no form in any of the three passes offered
            ' an image list.
            ImageList = Nothing
            Return ImageList
        End Get
    End Property


    ''' <summary>
    ''' Overrides the License property.
    ''' </summary>
    Public Overrides ReadOnly Property License() As [Cydalio].Common.Constants.LicenseEnum
        Get
            Dim Result As Cydalio.Common.Constants.LicenseEnum
            Dim Form As Form = Me.ParentForm

            ' Uses the same parent, owner, open-forms search order as ImageList24.
            If Form IsNot Nothing Then
                Dim ParentType As Type = Form.GetType().GetInterface(GetType(ILicense).FullName)
                If ParentType IsNot Nothing AndAlso ParentType.IsInterface Then
                    Result = CType(Form, ILicense).License
                    Return Result
                End If
            End If

            Form = Me.OwnerForm
            If Form IsNot Nothing Then
                Dim MdiType As Type = Form.GetType().GetInterface(GetType(ILicense).FullName)
                If MdiType IsNot Nothing AndAlso MdiType.IsInterface Then
                    Result = CType(Form, ILicense).License
                    Return Result
                End If
            End If

            Dim Forms As FormCollection = Application.OpenForms
            If Forms IsNot Nothing AndAlso Forms.Count > 0 Then
                For Each Form In Forms
                    ' In this pass the match is on IPowerPanel rather than ILicense, so an open
                    ' form is used only if it implements IPowerPanel, and its License is returned.
                    Dim OpenType As Type = Form.GetType().GetInterface(GetType(IPowerPanel).FullName)
                    If OpenType IsNot Nothing AndAlso OpenType.IsInterface Then
                        Result = CType(Form, IPowerPanel).License
                        Return Result
                    End If
                Next
            End If

            ' With no licensing form found anywhere, the level falls back to Standard.
            Result = LicenseEnum.Standard
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Overrides the ColorSchema property.
    ''' </summary>
    Public Overrides Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum
        Get
            ' The getter never reads back what the setter applied; it always re-resolves from the
            ' surrounding forms, so assigning a value does not change what a later Get returns.
            Dim CSI As Cydalio.Common.Constants.ColorSchemaEnum

            Dim F As Form = Me.ParentForm

            If F IsNot Nothing Then
                Dim ParentType As Type = F.GetType().GetInterface(GetType(IColorSchema).FullName)
                If ParentType IsNot Nothing AndAlso ParentType.IsInterface Then
                    CSI = CType(F, IColorSchema).ColorSchema
                    Return CSI
                End If
            End If

            F = Me.OwnerForm
            If F IsNot Nothing Then
                Dim MdiType As Type = F.GetType().GetInterface(GetType(IColorSchema).FullName)
                If MdiType IsNot Nothing AndAlso MdiType.IsInterface Then
                    CSI = CType(F, IColorSchema).ColorSchema
                    Return CSI
                End If
            End If

            Dim Forms As FormCollection = Application.OpenForms
            If Forms IsNot Nothing AndAlso Forms.Count > 0 Then
                For Each F In Forms
                    Dim OpenType As Type = F.GetType().GetInterface(GetType(IColorSchema).FullName)
                    If OpenType IsNot Nothing AndAlso OpenType.IsInterface Then
                        CSI = CType(F, IColorSchema).ColorSchema
                        Return CSI
                    End If
                Next
            End If

            ' Default when no form in any pass implements IColorSchema.
            CSI = ColorSchemaEnum.Office2007Silver
            Return CSI
        End Get
        Set(ByVal Value As Cydalio.Common.Constants.ColorSchemaEnum)
            ' The mapping is not one-to-one by name: Office2007Teal selects the Office2007Blue
            ' style. Any enum value not listed leaves the tab control's current style unchanged.
            Select Case CType(Value, ColorSchemaEnum)
                Case ColorSchemaEnum.Office2007Black
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Black
                Case ColorSchemaEnum.Office2007Silver
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
                Case ColorSchemaEnum.Office2007Teal
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
                Case ColorSchemaEnum.Office2010Black
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Black
                Case ColorSchemaEnum.Office2010Blue
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
                Case ColorSchemaEnum.Office2010Silver
                    TabMain.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver

            End Select

            If TabMain.TabPages.Count > 0 Then
                ' The loop variable is typed SheetSource, so each tab page is converted to
                ' SheetSource. A page of any other type would raise an InvalidCastException part
                ' way through the loop. The pages receive the original Value, even when the Select
                ' Case above did not change the tab style.
                For Each Sheet As SheetSource In TabMain.TabPages
                    Sheet.ColorSchema = Value
                Next
            End If
        End Set
    End Property

#End Region

End Class
