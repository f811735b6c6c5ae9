' Supplies derived segmentation controls with a SADescendantHierarchies object that is built the
' first time it is read and reused after that.
Imports System.ComponentModel
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports System.Windows.Forms

Namespace BIAnalysis.Segmentation
Partial Public MustInherit Class SegmentationControl
    Inherits SAScrollableControl
    Implements ILocalization
    Implements IOlapInfo
    Implements IQuery
    Implements IColorSchema
    Implements IImageList
    Implements ISuperToolTip
    Implements INewWindow
    Implements ILicense
    Implements IQueryHistory

#Region "Declarations"

#End Region

#Region "Properties"
    ''' <summary>
    ''' Derived classes go through this property, so they all get the same instance stored in
    ''' mvarSADescendantHierarchies.
    ''' </summary>
    Protected ReadOnly Property SADescendantHierarchies As SADescendantHierarchies
        Get
            ' The object is created only on first access; once the field is set, later reads skip
            ' this branch and return that object.
            If mvarSADescendantHierarchies Is Nothing Then
                mvarSADescendantHierarchies = New SADescendantHierarchies
            End If
            Return mvarSADescendantHierarchies
        End Get
    End Property

#End Region

#Region "Functions"
#End Region

End Class
End Namespace
