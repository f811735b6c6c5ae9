' Gives the editor form a lazily built pivot function source and exposes the MDX editor's current
' text as the command to run.
#Region " Imports "

Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

#End Region

Partial Public Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements IPivotTableEvents
    Implements ISuperToolTip
    Implements ILicense
    Implements IColorSchema
    Implements IImageList

#Region " Variables "


    Public ReadOnly Property PivotFunctionSource() As PivotFunctionSource
        Get
            ' Made on the first access and loaded then.
            If mvarPivotFunctionSource Is Nothing Then
                ' The tooltip setting is read only here, on first access, so later changes to it
                ' do not reach the cached instance.
                mvarPivotFunctionSource = PivotFunctionSource.CreateInstance(Me.ImageList16, Me.ShowToolTips)
                ' Runs once, immediately after creation, so no caller ever receives an
                ' uninitialised source.
                mvarPivotFunctionSource.InitialiseControlState()
            End If

            Return mvarPivotFunctionSource
        End Get
    End Property


    ''' <summary>
    ''' Overridable, so a derived form can take the command from somewhere other than the editor's
    ''' text.
    ''' </summary>
    Public Overridable ReadOnly Property MdxCommand() As String
        Get
            Return Me.MdxEditor.Text
        End Get
    End Property

#End Region


End Class
