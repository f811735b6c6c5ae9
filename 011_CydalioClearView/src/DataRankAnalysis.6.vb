' Answers tooltip and license queries by delegating to the form that hosts this list view. Each
' property looks up the containing form and checks by reflection whether the form's type
' implements the matching interface. If it does, the form's own value is returned; otherwise a
' fixed default is used. Nothing is cached, so every read repeats the lookup and follows the
' current host.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Exceptions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Data.Classification
Imports Cydalio.Data.Classification.Descriptive
Imports Cydalio.DBServer
Imports Cydalio.OlapParser

Partial Public Class DataRankAnalysis
  Inherits ListView
  Implements ISuperToolTip
  Implements IColorSchema
  Implements ILicense

#Region " Methods "



#End Region

#Region " Properties "

#Region " ISuperToolTip "

  Public Property ShowToolTips() As Boolean Implements Common.ISuperToolTip.ShowToolTips
    Get
      Dim MyForm As Form
      Dim MyInterface As Type
      Dim Supported As Boolean
      MyForm = CType(Me.FindForm, Form)
      If MyForm Is Nothing = False Then
        ' GetInterface is given the interface's full type name, so only a form implementing that
        ' exact interface counts. A control not yet placed on a form gets Nothing from FindForm
        ' and takes the fallback branch.
        MyInterface = MyForm.GetType.GetInterface(GetType(ISuperToolTip).ToString)
        Supported = (MyInterface Is Nothing = False)
      Else
        Supported = False
      End If
      If Supported = True Then
        Return CType(MyForm, ISuperToolTip).ShowToolTips
      Else
        ' Without a supporting host form, tooltips are reported as off.
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)

    End Set
  End Property

  Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Common.ISuperToolTip.C1SuperTooltip
    Get
      Dim MyForm As Form
      Dim MyInterface As Type
      Dim Supported As Boolean
      MyForm = CType(Me.FindForm, Form)
      If MyForm Is Nothing = False Then
        MyInterface = MyForm.GetType.GetInterface(GetType(ISuperToolTip).ToString)
        Supported = (MyInterface Is Nothing = False)
      Else
        Supported = False
      End If
      If Supported = True Then
        Return CType(MyForm, ISuperToolTip).C1SuperTooltip
      Else
        ' Returns Nothing when no host supplies a tooltip component, so callers must check before
        ' using it.
        Return Nothing
      End If
    End Get
  End Property

#End Region

#Region " ILicense "

  Public ReadOnly Property License() As LicenseEnum Implements ILicense.License
    Get
      Dim MyForm As Form
      Dim MyInterface As Type
      Dim Supported As Boolean
      MyForm = CType(Me.FindForm, Form)
      If MyForm Is Nothing = False Then
        MyInterface = MyForm.GetType.GetInterface(GetType(ILicense).ToString)
        Supported = (MyInterface Is Nothing = False)
      Else
        Supported = False
      End If
      If Supported = True Then
        Return CType(MyForm, ILicense).License
      Else
        ' Without a licensing host form, the license reads as Academic.
        Return LicenseEnum.Academic
      End If
    End Get
  End Property

#End Region

#End Region

End Class
