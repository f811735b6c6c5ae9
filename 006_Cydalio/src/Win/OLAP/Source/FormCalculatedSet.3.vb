' Exposes the calculated-set form's state to callers: the MDX text, read from and written to the
' editor control, along with the hierarchy, dialog result, calculated set and tooltip provider
' read from backing fields.
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants
Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common
Namespace Win.OLAP.Source


Partial Public Class FormCalculatedSet
    Inherits C1RibbonForm
    Implements IColorSchema, ISuperToolTip


    ''' <summary>
    ''' The getter reads the editor directly, so callers always see the user's current, possibly
    ''' unsaved, edits.
    ''' </summary>
    Public Overloads Property SelectedMdx As String
        Get
            Return Me.MdxEditor.Text
        End Get
        Set(ByVal value As String)
            ' A null or empty value leaves the current editor text unchanged.
            If Not String.IsNullOrEmpty(value) Then
                Me.MdxEditor.Text = value
            End If
        End Set
    End Property

    ReadOnly Property Hierarchy As Hierarchy
        Get
            Return mvarHierarchy
        End Get
    End Property

    ReadOnly Property DialogOk As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property


    ''' <summary>
    ''' The setter stores the given reference without validation, so null is accepted.
    ''' </summary>
    Property CalculatedSet As CalculatedSet
        Get
            Return mvarCalculatedSet
        End Get
        Set(ByVal MyValue As CalculatedSet)
            mvarCalculatedSet = MyValue
        End Set
    End Property

    ReadOnly Property ISuperToolTip As ISuperToolTip
        Get
            Return mvarISuperToolTip
        End Get
    End Property


    ''' <summary>
    ''' Declared WithEvents, so assigning a new instance to one of these fields moves any
    ''' Handles-bound event handlers to that instance.
    ''' </summary>
    Friend WithEvents olapDimension As CubeObjectsSource
    Friend WithEvents olapMeasure As CubeObjectsSource
    Friend WithEvents olapNamedSet As CubeObjectsSource
End Class
End Namespace
