' Declares abstract members of a scrollable control, so each concrete subclass must supply its
' data object, run the query history and report its pivot measures, and those overrides also
' satisfy the control's interfaces.
Imports Cydalio.Connectors.Olap
Imports Cydalio.DataSources.Database
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Constants.ApplicationConstants
Imports Cydalio.Common.Constants.CommonRoutines
Imports Cydalio.Common.Extensions
Imports Cydalio.Common.Forms
Imports Cydalio.Common.Resources
Imports Cydalio.Solutions
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1FlexGrid

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace BIAnalysis.Segmentation

    Partial Public MustInherit Class SegmentationControl
        Inherits SAScrollableControl
        Implements ILocalization, Olap.Data.IOlapInfo, Solutions.IQuery, Common.IColorSchema, ISuperToolTip
        Implements Cydalio.Win.OLAP.INewWindow, ILicense, IQueryHistory, IImageList


#Region "Properties"
        ''' <summary>
        ''' Has no Implements clause, unlike the three members below, so it belongs only to this
        ''' class's own surface.
        ''' </summary>
        Public MustOverride ReadOnly Property SAData As SAData
        ''' <summary>
        ''' Satisfies IQueryHistory, so callers holding that interface reach the subclass's
        ''' override.
        ''' </summary>
        Public MustOverride Sub ExecuteHistory() Implements Cydalio.Solutions.IQueryHistory.ExecuteHistory
        ''' <summary>
        ''' Both pivot members satisfy IOlapInfo; nothing here links the single measure to the
        ''' collection, so any relation between them rests with each subclass.
        ''' </summary>
        Public MustOverride ReadOnly Property PivotMeasure As Olap.Data.PivotMeasure Implements Olap.Data.IOlapInfo.PivotMeasure
        Public MustOverride ReadOnly Property PivotMeasures As Olap.Data.PivotMeasures Implements Olap.Data.IOlapInfo.PivotMeasures

#End Region


    End Class
End Namespace
