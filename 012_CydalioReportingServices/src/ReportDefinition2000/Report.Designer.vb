Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportDefinition2000
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class MinorGridLinesType
        
        Private showGridLinesField As Boolean
        
        Private showGridLinesFieldSpecified As Boolean
        
        Private styleField As StyleType
        
        Public Property ShowGridLines() As Boolean
            Get
                Return Me.showGridLinesField
            End Get
            Set
                Me.showGridLinesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ShowGridLinesSpecified() As Boolean
            Get
                Return Me.showGridLinesFieldSpecified
            End Get
            Set
                Me.showGridLinesFieldSpecified = value
            End Set
        End Property
        
        Public Property Style() As StyleType
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
        
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class ValueAxisType
        
        Private axisField As AxisType
        
        Public Property Axis() As AxisType
            Get
                Return Me.axisField
            End Get
            Set
                Me.axisField = value
            End Set
        End Property
        
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class ThreeDPropertiesType
        
        Private enabledField As Boolean
        
        Private enabledFieldSpecified As Boolean
        
        Private projectionModeField As ThreeDPropertiesTypeProjectionMode
        
        Private projectionModeFieldSpecified As Boolean
        
        Private rotationField As String
        
        Private inclinationField As String
        
        Private perspectiveField As UInteger
        
        Private perspectiveFieldSpecified As Boolean
        
        Private heightRatioField As UInteger
        
        Private heightRatioFieldSpecified As Boolean
        
        Private depthRatioField As UInteger
        
        Private depthRatioFieldSpecified As Boolean
        
        Private shadingField As ThreeDPropertiesTypeShading
        
        Private shadingFieldSpecified As Boolean
        
        Private gapDepthField As UInteger
        
        Private gapDepthFieldSpecified As Boolean
        
        Private wallThicknessField As UInteger
        
        Private wallThicknessFieldSpecified As Boolean
        
        Private drawingStyleField As ThreeDPropertiesTypeDrawingStyle
        
        Private drawingStyleFieldSpecified As Boolean
        
        Private clusteredField As Boolean
        
        Private clusteredFieldSpecified As Boolean
        
        Public Property Enabled() As Boolean
            Get
                Return Me.enabledField
            End Get
            Set
                Me.enabledField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property EnabledSpecified() As Boolean
            Get
                Return Me.enabledFieldSpecified
            End Get
            Set
                Me.enabledFieldSpecified = value
            End Set
        End Property
        
        Public Property ProjectionMode() As ThreeDPropertiesTypeProjectionMode
            Get
                Return Me.projectionModeField
            End Get
            Set
                Me.projectionModeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ProjectionModeSpecified() As Boolean
            Get
                Return Me.projectionModeFieldSpecified
            End Get
            Set
                Me.projectionModeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
        Public Property Rotation() As String
            Get
                Return Me.rotationField
            End Get
            Set
                Me.rotationField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
        Public Property Inclination() As String
            Get
                Return Me.inclinationField
            End Get
            Set
                Me.inclinationField = value
            End Set
        End Property
        
        Public Property Perspective() As UInteger
            Get
                Return Me.perspectiveField
            End Get
            Set
                Me.perspectiveField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property PerspectiveSpecified() As Boolean
            Get
                Return Me.perspectiveFieldSpecified
            End Get
            Set
                Me.perspectiveFieldSpecified = value
            End Set
        End Property
        
        Public Property HeightRatio() As UInteger
            Get
                Return Me.heightRatioField
            End Get
            Set
                Me.heightRatioField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property HeightRatioSpecified() As Boolean
            Get
                Return Me.heightRatioFieldSpecified
            End Get
            Set
                Me.heightRatioFieldSpecified = value
            End Set
        End Property
        
        Public Property DepthRatio() As UInteger
            Get
                Return Me.depthRatioField
            End Get
            Set
                Me.depthRatioField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DepthRatioSpecified() As Boolean
            Get
                Return Me.depthRatioFieldSpecified
            End Get
            Set
                Me.depthRatioFieldSpecified = value
            End Set
        End Property
        
        Public Property Shading() As ThreeDPropertiesTypeShading
            Get
                Return Me.shadingField
            End Get
            Set
                Me.shadingField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ShadingSpecified() As Boolean
            Get
                Return Me.shadingFieldSpecified
            End Get
            Set
                Me.shadingFieldSpecified = value
            End Set
        End Property
        
        Public Property GapDepth() As UInteger
            Get
                Return Me.gapDepthField
            End Get
            Set
                Me.gapDepthField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property GapDepthSpecified() As Boolean
            Get
                Return Me.gapDepthFieldSpecified
            End Get
            Set
                Me.gapDepthFieldSpecified = value
            End Set
        End Property
        
        Public Property WallThickness() As UInteger
            Get
                Return Me.wallThicknessField
            End Get
            Set
                Me.wallThicknessField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property WallThicknessSpecified() As Boolean
            Get
                Return Me.wallThicknessFieldSpecified
            End Get
            Set
                Me.wallThicknessFieldSpecified = value
            End Set
        End Property
        
        Public Property DrawingStyle() As ThreeDPropertiesTypeDrawingStyle
            Get
                Return Me.drawingStyleField
            End Get
            Set
                Me.drawingStyleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DrawingStyleSpecified() As Boolean
            Get
                Return Me.drawingStyleFieldSpecified
            End Get
            Set
                Me.drawingStyleFieldSpecified = value
            End Set
        End Property
        
        Public Property Clustered() As Boolean
            Get
                Return Me.clusteredField
            End Get
            Set
                Me.clusteredField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ClusteredSpecified() As Boolean
            Get
                Return Me.clusteredFieldSpecified
            End Get
            Set
                Me.clusteredFieldSpecified = value
            End Set
        End Property
        
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class PlotAreaType
        
        Private styleField As StyleType
        
        Public Property Style() As StyleType
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
        
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2003/10/reportdefinition")>  _
    Public Class CustomReportItemType
        
        Private styleField As StyleType
        
        Private topField As String
        
        Private leftField As String
        
        Private heightField As String
        
        Private widthField As String
        
        Private zIndexField As UInteger
        
        Private zIndexFieldSpecified As Boolean
        
        Private visibilityField As VisibilityType
        
        Private repeatWithField As String
        
        Private reportItemsField() As Object
        
        Private dataElementNameField As String
        
        Private dataElementOutputField As CustomReportItemTypeDataElementOutput
        
        Private dataElementOutputFieldSpecified As Boolean
        
        Private nameField As String
        
        Private typeField As String
        
        Public Property Style() As StyleType
            Get
                Return Me.styleField
            End Get
            Set
                Me.styleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Top() As String
            Get
                Return Me.topField
            End Get
            Set
                Me.topField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Left() As String
            Get
                Return Me.leftField
            End Get
            Set
                Me.leftField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Height() As String
            Get
                Return Me.heightField
            End Get
            Set
                Me.heightField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
        Public Property Width() As String
            Get
                Return Me.widthField
            End Get
            Set
                Me.widthField = value
            End Set
        End Property
        
        Public Property ZIndex() As UInteger
            Get
                Return Me.zIndexField
            End Get
            Set
                Me.zIndexField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ZIndexSpecified() As Boolean
            Get
                Return Me.zIndexFieldSpecified
            End Get
            Set
                Me.zIndexFieldSpecified = value
            End Set
        End Property
        
        Public Property Visibility() As VisibilityType
            Get
                Return Me.visibilityField
            End Get
            Set
                Me.visibilityField = value
            End Set
        End Property
        
        Public Property RepeatWith() As String
            Get
                Return Me.repeatWithField
            End Get
            Set
                Me.repeatWithField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayItemAttribute("Chart", GetType(ChartType), IsNullable:=False),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Subreport", GetType(SubreportType), IsNullable:=False),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Line", GetType(LineType), IsNullable:=False),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Image", GetType(ImageType), IsNullable:=False),  _
         System.Xml.Serialization.XmlArrayItemAttribute("List", GetType(ListType), IsNullable:=False),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Matrix", GetType(MatrixType), IsNullable:=False),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Table", GetType(TableType), IsNullable:=False),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Textbox", GetType(TextboxType), IsNullable:=False),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Rectangle", GetType(RectangleType), IsNullable:=False),  _
         System.Xml.Serialization.XmlArrayItemAttribute("CustomReportItem", GetType(CustomReportItemType), IsNullable:=False)>  _
        Public Property ReportItems() As Object()
            Get
                Return Me.reportItemsField
            End Get
            Set
                Me.reportItemsField = value
            End Set
        End Property
        
        Public Property DataElementName() As String
            Get
                Return Me.dataElementNameField
            End Get
            Set
                Me.dataElementNameField = value
            End Set
        End Property
        
        Public Property DataElementOutput() As CustomReportItemTypeDataElementOutput
            Get
                Return Me.dataElementOutputField
            End Get
            Set
                Me.dataElementOutputField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DataElementOutputSpecified() As Boolean
            Get
                Return Me.dataElementOutputFieldSpecified
            End Get
            Set
                Me.dataElementOutputFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="normalizedString")>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="normalizedString")>  _
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
    End Class
    
End Namespace
