' Adds to the abstract, scrollable segmentation control an overridable handler with the standard
' event-handler signature, which has no behavior of its own, so each derived control decides what
' happens.
Imports Cydalio.Common
Imports Cydalio.Common.Conversion
Imports Cydalio.Olap.AppServer
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.VisualBasic.Compatibility
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl
        Inherits SAScrollableControl
        Implements Cydalio.Common.ILocalization, Cydalio.Olap.Data.IOlapInfo, Cydalio.Solutions.IQuery, Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip, Cydalio.Win.OLAP.INewWindow, Cydalio.Common.ILicense, Cydalio.Solutions.IQueryHistory, Cydalio.Common.IImageList

#Region " Protected Member Variables "
#End Region

#Region " Event Handlers "

        ''' <summary>
        ''' The base body is empty, so invoking this handler has no effect unless a derived class
        ''' overrides it. Its (Object, EventArgs) parameters match the standard event-handler
        ''' delegate, which lets it be attached to an event.
        ''' </summary>
        Public Overridable Sub OnDescendentLevel(ByVal MySender As Object, ByVal e As EventArgs)
        End Sub

#End Region

#Region " Protected Methods "
#End Region

    End Class
End Namespace
