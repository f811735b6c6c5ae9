' Restores sparkline settings and cell notes from the XML that a saved PivotQuery carries, and
' lazily supplies a temporary measures collection. Each parse method reads one container node from
' the query and returns at once when it is missing or has no children. It then walks the children,
' skips any whose name does not match, and appends what it parses to a collection: sparklines to
' the table's SparklineInfos and notes to the pivot data's PivotCellNotes.
#Region "Imports"

Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input

Imports Cydalio.Common
Imports Cydalio.Common.Win
Imports Cydalio.Common.Win.Drawing
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Controls

Imports System.ComponentModel

Imports System.Xml
Imports System.Runtime.InteropServices
#End Region

Namespace Win.OLAP

	Partial Public MustInherit Class PivotTable
		Inherits C1FlexGrid
        Implements Cydalio.Olap.Data.IPivotStyle
        Implements Cydalio.Olap.Data.IPivotProperty
        Implements Cydalio.Olap.Data.IOlapInfo
        Implements Cydalio.Common.ILocalization
        Implements Cydalio.Solutions.IQueryHistory
        Implements Cydalio.Solutions.IQuery
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Solutions.IQueryPivot
        Implements IPivotTableStyle
		Implements ISparklineInfo
		Implements ILicense
        Implements INewWindow
        Implements ISuperToolTip
        Implements IPivotTable
		Implements IImageList
        Implements IQueryStatistics

#Region "	Fields	"


#End Region

#Region "	Methods	"


        ''' <summary>
        ''' Existing SparklineInfos entries are kept, so each call appends to whatever is already
        ''' there.
        ''' </summary>
        Protected Overridable Sub ParseSparklines(ByVal MyPivotQuery As PivotQuery)
            Dim oXmlNodeListPivotSparklines As XmlNode
            Dim oSparkline As XmlNode
            Dim oValue As XmlElement
            Dim objSparklineInfo As SparklineInfo

            oXmlNodeListPivotSparklines = MyPivotQuery.SparklinesNode
            ' The three early returns mean a query without sparklines leaves the table untouched
            ' rather than failing.
            If (oXmlNodeListPivotSparklines Is Nothing) Then Return
            If (oXmlNodeListPivotSparklines.ChildNodes Is Nothing) Then Return
            If (oXmlNodeListPivotSparklines.ChildNodes.Count = 0) Then Return

            For Each oSparkline In oXmlNodeListPivotSparklines.ChildNodes
                ' The name test is an exact, case-sensitive match, and a node must have at least
                ' one child before its Value is looked up.
                If oSparkline.Name = "Sparkline" AndAlso oSparkline.ChildNodes IsNot Nothing AndAlso oSparkline.ChildNodes.Count > 0 Then
                    oValue = CType(oSparkline.SelectSingleNode("Value"), XmlElement)
                    ' A missing or empty Value element is skipped silently, so no SparklineInfo is
                    ' created for it.
                    If (oValue IsNot Nothing) AndAlso Not String.IsNullOrEmpty(oValue.InnerText) Then
                        objSparklineInfo = New SparklineInfo()
                        objSparklineInfo.ParseString(oValue.InnerText)
                        Me.SparklineInfos.Add(objSparklineInfo)
                    End If
                End If
            Next

        End Sub


        Protected Overridable Sub ParseCellNotes(ByVal MyPivotQuery As PivotQuery)
            Dim oXmlNodeListPivotCellNotes As XmlNode
            Dim oNote As XmlNode
            Dim CellNote As PivotCellNote

            oXmlNodeListPivotCellNotes = MyPivotQuery.PivotCellNotesNode
            If (oXmlNodeListPivotCellNotes Is Nothing) Then Return
            If (oXmlNodeListPivotCellNotes.ChildNodes Is Nothing) Then Return
            If (oXmlNodeListPivotCellNotes.ChildNodes.Count = 0) Then Return

            For Each oNote In oXmlNodeListPivotCellNotes.ChildNodes
                ' Matching uses the PivotCellNote class name, so renaming that class changes which
                ' XML elements are recognised as notes.
                If oNote.Name = GetType(PivotCellNote).Name AndAlso oNote.ChildNodes IsNot Nothing AndAlso oNote.ChildNodes.Count > 0 Then
                    CellNote = New PivotCellNote
                    ' Notes whose ParserXMLNode returns False are discarded; valid ones are appended
                    ' to the pivot data's PivotCellNotes, where the table keeps its notes.
                    If CellNote.ParserXMLNode(oNote) Then
                        Me.PivotData.PivotCellNotes.Add(CellNote)
                    End If
                End If
            Next

        End Sub

        Public ReadOnly Property TempMeasures() As PivotMeasures
            Get
                ' Created on first read and reused afterwards, so callers never receive Nothing
                ' and all share one instance.
                If (mvarTempMeasures Is Nothing) Then
                    mvarTempMeasures = New PivotMeasures
                End If
                Return mvarTempMeasures
            End Get
        End Property

#End Region


    End Class

End Namespace
