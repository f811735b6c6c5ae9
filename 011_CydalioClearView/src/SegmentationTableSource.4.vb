' Exposes the grid's segmentation type as a read-write property over the mvarSegmentationType
' backing field.
Option Explicit On

Imports Cydalio.Common
Imports Cydalio.Common.Exceptions

Imports C1.Win.C1FlexGrid
Imports Cydalio.ClearView.Builders.Interfaces
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports Cydalio.Common.Cube

Partial Public Class SegmentationTableSource
    Inherits C1FlexGrid
    Implements IColorSchema

#Region " State Variables "

#End Region

#Region " Public Properties "
    ''' <summary>
    ''' Get and Set pass the value straight through with no check, so any SegmentationEnum value is
    ''' stored and returned exactly as given, even one outside the enum's named members.
    ''' </summary>
    Public Property SegmentationType() As Cydalio.Common.Analysis.SegmentationEnum
        Get
            Return mvarSegmentationType
        End Get
        Set(ByVal Value As Cydalio.Common.Analysis.SegmentationEnum)
            mvarSegmentationType = Value
        End Set
    End Property

#End Region

#Region " Private Methods "



#End Region

End Class
