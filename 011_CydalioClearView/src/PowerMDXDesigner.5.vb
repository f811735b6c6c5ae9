' Exposes the form's cube field as the read-only Cube member that IDesignOlapReport requires.
Imports Cydalio.Solutions
Imports Lormetro.Client.net2
Imports Cydalio.Common
Imports C1.Win.C1Report
Imports Cydalio.Win.Controls
Imports System.ComponentModel
Imports Cydalio.Win.OLAP

Imports Cydalio.xml

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Cydalio.Common.ISuperToolTip, IDesignOlapReport, Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Solutions.IQueryHistory, _
    Cydalio.Common.ILicense, Cydalio.Common.IImageList, Cydalio.Common.IColorSchema


#Region "IED006 - Monitor for Properties that needs Cube initialised."
    ''' <summary>
    ''' Performs no check and creates nothing, so a caller gets whatever mvarCube holds at call
    ''' time, including Nothing when the field is unset.
    ''' </summary>
    Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube Implements IDesignOlapReport.Cube
        Get
            Return mvarCube
        End Get
    End Property
#End Region
End Class
