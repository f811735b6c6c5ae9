' Shared helpers let callers that hold plain Object references reach members of the segmentation
' control, header, SA data and owner-interface types. They also look up element captions from
' resources and launch a process. Each accessor narrows its argument with DirectCast and then
' reads, writes or calls exactly one member. A wrong runtime type therefore raises
' InvalidCastException, and a Nothing argument fails at the member access. No state is kept
' between calls, so they can be used in any order.
Imports System.ComponentModel

Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Diagnostics

Imports System.Windows.Forms

Imports C1.C1Excel
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports C1.Win.C1Command

Imports Cydalio.DBServer
Imports Cydalio.Win.SQL
Imports Cydalio.Common
Imports Cydalio.Common.Utils
Imports Cydalio.Win.Differential
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation

Imports PowerPanels.Repositories


''' <summary>
''' Segmentation part
''' </summary>
''' <remarks></remarks>
Partial Public Class PowerSegmentation
    Inherits C1RibbonForm

#Region "Helpers"
    '--------------------

    Friend Shared Function GetHeaderItem(headers As Object, index As Integer) As Object
        ' The index goes straight to the CPHeaders default indexer, so any range checking is done
        ' by that indexer.
        Return DirectCast(headers, CPHeaders)(index)
    End Function

    Friend Shared Function GetHeaderShowBusy(header As Object) As Boolean
        ' This reads ShowBusy from a single header; pair it with GetHeaderItem to test one entry
        ' of a CPHeaders collection.
        Return DirectCast(header, CPHeader).ShowBusy
    End Function

    Friend Shared Function GetSegmentationLevels(control As Object) As Object
        ' The levels collection comes back typed as Object, so callers must cast it again before
        ' using its members.
        Return DirectCast(control, SegmentationControl).SegmentationLevels
    End Function

    Friend Shared Function GetSegmentationSnapShot(control As Object) As Object
        ' GetSnapShot is called again on every call, so each result reflects the control at that
        ' moment rather than a stored copy.
        Return DirectCast(control, SegmentationControl).GetSnapShot()
    End Function

    Friend Shared Function GetSegmentationSAData(control As Object) As Object
        Return DirectCast(control, SegmentationControl).SAData
    End Function

    Friend Shared Function CloneSAData(data As Object, value As Boolean) As Object
        ' The Boolean is forwarded unchanged to SAData.Clone, whose own code decides what it
        ' controls.
        Return DirectCast(data, Cydalio.BIAnalysis.Segmentation.SAData).Clone(value)
    End Function

    Friend Shared Sub SetSASnapshot(data As Object, snapshot As Object)
        ' Both arguments are cast; a Nothing snapshot passes through DirectCast as Nothing and is
        ' assigned as such.
        DirectCast(data, Cydalio.BIAnalysis.Segmentation.SAData).SASnapshot = DirectCast(snapshot, Cydalio.BIAnalysis.Segmentation.SASnapshot)
    End Sub

    Friend Shared Sub SetSANodeSize(control As Object, nodeSize As SANodeSizeEnum)
        ' nodeSize is already typed as SANodeSizeEnum, so only the control needs a cast here.
        DirectCast(control, SegmentationControl).SANodeSize = nodeSize
    End Sub


    Friend Shared Function GetShowToolTips(owner As Object) As Boolean
        ' The owner must implement ISuperToolTip, otherwise the cast throws before ShowToolTips is
        ' read.
        Return DirectCast(owner, ISuperToolTip).ShowToolTips
    End Function

    Friend Shared Function GetLicense(owner As Object) As Cydalio.Common.Constants.LicenseEnum
        ' Unlike most helpers here, this one returns a typed LicenseEnum, so callers can compare
        ' it without casting.
        Return DirectCast(owner, ILicense).License
    End Function


    Friend Shared Function GetImageList16(owner As Object) As Object
        ' The owner must implement IImageList; the 16-pixel list is returned as Object.
        Return DirectCast(owner, IImageList).ImageList16
    End Function


    Friend Shared Function GetCubeObjectsText() As Object
        ' Each caption getter returns one string from My.Resources.PowerPanels as Object, resolved
        ' under the resource culture in effect at the time of the call.
        Return My.Resources.PowerPanels.ELEMENT_CUBE_OBJECTS
    End Function

    Friend Shared Function GetDimensionsText() As Object
        Return My.Resources.PowerPanels.ELEMENT_DIMENSIONS
    End Function

    Friend Shared Function GetMeasuresText() As Object
        Return My.Resources.PowerPanels.ELEMENT_MEASURES
    End Function

    Friend Shared Function GetSetsText() As Object
        Return My.Resources.PowerPanels.ELEMENT_SETS
    End Function

    Friend Shared Function GetHomeText() As Object
        Return My.Resources.PowerPanels.ELEMENT_HOME
    End Function

    Friend Shared Function GetGeneralText() As Object
        Return My.Resources.PowerPanels.ELEMENT_GENERAL
    End Function

    Friend Shared Function GetMeasureGroupText() As Object
        Return My.Resources.PowerPanels.ELEMENT_MEASURE_GROUP
    End Function

    Friend Shared Function GetSettingsText() As Object
        Return My.Resources.PowerPanels.ELEMENT_SETTINGS
    End Function

    Friend Shared Function GetSaveAsText() As Object
        Return My.Resources.PowerPanels.ELEMENT_SAVE_AS
    End Function

    Friend Shared Function GetExecuteText() As Object
        Return My.Resources.PowerPanels.ELEMENT_EXECUTE
    End Function

    Friend Shared Function GetAcceptText() As Object
        Return My.Resources.PowerPanels.ELEMENT_ACCEPT
    End Function

    Friend Shared Function GetCancelText() As Object
        Return My.Resources.PowerPanels.ELEMENT_CANCEL
    End Function

    Friend Shared Function GetSegmentationAnalysisText() As Object
        Return My.Resources.PowerPanels.ELEMENT_SEGEMENTATION_ANALYIS
    End Function

    Friend Shared Function GetSmallText() As Object
        Return My.Resources.PowerPanels.ELEMENT_SMALL
    End Function

    Friend Shared Function GetMediumText() As Object
        Return My.Resources.PowerPanels.ELEMENT_MEDIUM
    End Function

    Friend Shared Function GetLargeText() As Object
        Return My.Resources.PowerPanels.ELEMENT_LARGE
    End Function

    Friend Shared Function StartProcess(fileName As Object) As Object
        ' fileName must be a String at runtime; the started Process is returned as Object, so
        ' callers needing its members cast it back to Process.
        Return Process.Start(DirectCast(fileName, String))
    End Function

#End Region
End Class
