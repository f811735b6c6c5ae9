' Exposes the dialog's state through read-only properties that each return a private backing
' field. Only ParserObjects builds its value; the others return whatever their field currently
' holds.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.OlapParser
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D

Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip


#Region "  Private Variables "

#End Region

#Region "  Local Methods  "


#Region " Properties "

    ''' <summary>
    ''' There is no setter, so callers can only read this flag, and its value comes solely from the
    ''' backing field.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property PivotData() As PivotData
        Get
            Return mvarPivotData
        End Get
    End Property

    Public ReadOnly Property ParserObjects() As OlapParser.ParserObjects
        Get
            ' Created on first read, so this property never returns Nothing.
            If mvarParserObjects Is Nothing Then
                ' The new instance is stored in the field, so every later read returns this same
                ' object and changes made through it are kept.
                mvarParserObjects = New OlapParser.ParserObjects
            End If
            Return mvarParserObjects
        End Get
    End Property

    Public ReadOnly Property Hierarchy() As Hierarchy
        Get
            ' Unlike ParserObjects, nothing is created here, so this returns Nothing until the
            ' field is assigned.
            Return mvarHierarchy
        End Get
    End Property

    Public ReadOnly Property Cube() As Cube
        Get
            Return mvarCube
        End Get
    End Property

    Public ReadOnly Property ISuperToolTip() As ISuperToolTip
        Get
            Return mvarISuperToolTip
        End Get
    End Property
#End Region





#End Region

End Class
End Namespace
