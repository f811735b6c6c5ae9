Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Windows.Forms.BaseCollection
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Olap.Server
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports C1.Win.C1Chart3D

Namespace BIAnalysis.Segmentation
Partial Public MustInherit Class SegmentationControl
    Inherits SAScrollableControl
#Region "Properties"

#Region "Query"

#End Region

#Region "Drilldown"

    ''' <summary>
    ''' Get the hierarchy of the member used to drill down the points on this SegmentationControl
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property DrilldownHierarchy() As String
        Get
            Return mvarDrilldownHierarchy
        End Get
    End Property

    ''' <summary>
    ''' Returns "" when there is no measure.
    ''' </summary>
    Public ReadOnly Property MeasureName() As String
        Get
            If Me.PivotMeasure Is Nothing Then
                Return ""
            Else
                Return Me.PivotMeasure.Name
            End If
        End Get
    End Property


    ''' <summary>
    ''' Get the selection type of this object
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectionType() As SelectionEnum
        Get
            Return mvarSelectionType
        End Get
    End Property

#End Region

#End Region
#Region "Methods"

    ''' <summary>
    ''' Extract the filter information of the segmentationControl.
    ''' The base implementation does nothing.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub ExtractFilterInfo()

    End Sub

    ''' <summary>
    ''' Build a string containing the property changes to the segmentationControl
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuildString() As String
        ' Each entry is written as "Key:value;". Colours are stored as signed ARGB integers, so
        ' opaque white becomes -1.
        Dim MyString As String = ""

        MyString = MyString & "BackColor1:" & BackColor1.ToArgb.ToString & ";"

        MyString = MyString & "BackColor2:" & BackColor2.ToArgb.ToString & ";"

        MyString = MyString & "GradientMode:" & GradientMode.ToString & ";"

        MyString = MyString & "SuperNodeSize:" & SANodeSize.ToString & ";"

        BuildString = MyString
    End Function

#End Region

End Class

End Namespace
