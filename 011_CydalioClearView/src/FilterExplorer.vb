Option Explicit On
Option Compare Binary

Public Class FilterExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    Friend WithEvents mvarFilterSource As FilterSource
    Private mvarCaller As IPowerPanel

#Region " CONSTRUCTOR "
    ''' <summary>
    ''' Kept so the lazily created filter source can be given the same panel.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel)

        MyBase.New()

        ' Store the caller 
        mvarCaller = MyCaller

    End Sub
    ''' <summary>
    ''' Does nothing until the FilterSource property has first created the control.
    ''' </summary>
    Friend Sub ClearAll()
        If Me.mvarFilterSource IsNot Nothing Then Me.mvarFilterSource.ClearAll()
    End Sub

#End Region

#Region " PROPERTIES "
    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property FilterSource() As FilterSource
        Get
            ' Created on first read, docked to fill the tab page and added to its controls; later
            ' reads return this one instance.
            If Me.mvarFilterSource Is Nothing Then
                Me.mvarFilterSource = New FilterSource(Me.Caller)
                Me.mvarFilterSource.Dock = DockStyle.Fill
                Me.Controls.Add(Me.mvarFilterSource)
            End If
            Return Me.mvarFilterSource
        End Get
    End Property

#End Region

#Region " SUBROUTINES "
    Friend Sub AddPivotFilterSource(ByVal MySource As Cydalio.Win.OLAP.PivotTable)

        ' Reading the property guarantees the control exists before initialising it with the pivot
        ' table.
        Me.FilterSource.Initialise(MySource)

    End Sub
    Friend Sub AdjustColorSchema(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)

        ' Reads the field, not the property, so a colour change never creates the control.
        If Not Me.mvarFilterSource Is Nothing Then Me.mvarFilterSource.ColorSchema = MyValue

    End Sub
#End Region

End Class
