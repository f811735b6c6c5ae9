' Holds a note attached to one pivot cell: its row and column, measure name, comment text, the
' cell object and a list of member strings. BuildString writes these fields as a PivotCellNote XML
' fragment with each value in a CDATA section, and ParserXMLNode reads such a node back into the
' same fields, so the element names in the two methods must stay in step. Clone builds a new note
' from the current field values, and the string properties and Members never return Nothing to
' callers.
Option Explicit On
Option Strict On

Imports Cydalio.Common.Strings

Imports System.Text
Imports System.IO
Imports System.Data.SqlClient
Imports System.Xml

Namespace Olap.Data
    Public Class PivotCellNote
        Implements IPivotCellNote


        Private mvarCell As Object 'local copy
        Private mvarPivotMeasure As String
        Private mvarComments As String 'local copy
        Private mvarRow As Integer 'local copy
        Private mvarColumn As Integer 'local copy
        Private mvarMembers As CVStrings   'local copy
        Private mvarIsCellFound As Boolean  'local copy

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal MyRow As Integer, ByVal MyColumn As Integer, ByVal MyPivotMeasure As String, ByVal MyCell As Object)
            MyBase.New()

            mvarRow = MyRow
            mvarColumn = MyColumn
            mvarPivotMeasure = MyPivotMeasure
            mvarCell = MyCell
            mvarComments = String.Empty

        End Sub

        ''' <summary>
        ''' Builds a new note field by field. Members are added one string at a time into the
        ''' clone's own list, so later adds or removes on either list do not affect the other.
        ''' </summary>
        Public Function Clone() As PivotCellNote
            Dim objNew As PivotCellNote

            objNew = New PivotCellNote
            objNew.mvarRow = Me.mvarRow

            objNew.mvarColumn = Me.mvarColumn

            objNew.mvarPivotMeasure = Me.mvarPivotMeasure

            objNew.mvarCell = Me.mvarCell

            objNew.mvarComments = Me.mvarComments

            ' Reading Me.Members creates an empty list if none exists yet, so this check never
            ' meets Nothing.
            If Me.Members.Count > 0 Then
                Dim strItem As String
                For Each strItem In Me.Members
                    objNew.Members.Add(strItem)
                Next
            End If

            Clone = objNew

        End Function



        Public Property IsCellFound() As Boolean
            Get
                IsCellFound = mvarIsCellFound
            End Get
            Set(ByVal value As Boolean)
                mvarIsCellFound = value
            End Set
        End Property
        Public Property Cell() As Object Implements IPivotCellNote.Cell
            Get
                Cell = mvarCell
            End Get
            Set(ByVal value As Object)
                mvarCell = value
            End Set
        End Property

        Public Property Col() As Integer Implements IPivotCellNote.Col
            Get
                Col = mvarColumn
            End Get
            Set(ByVal value As Integer)
                mvarColumn = value
            End Set
        End Property

        Public Property Comments() As String Implements IPivotCellNote.Comments
            Get
                ' A Nothing value set through the setter is replaced by String.Empty and stored
                ' back, so BuildString and callers always get a string.
                If (String.IsNullOrEmpty(mvarComments)) Then
                    mvarComments = String.Empty
                End If
                Return mvarComments
            End Get
            Set(ByVal value As String)
                mvarComments = value
            End Set
        End Property

        Public Property PivotMeasure() As String Implements IPivotCellNote.PivotMeasure
            Get
                If (String.IsNullOrEmpty(mvarPivotMeasure)) Then
                    mvarPivotMeasure = String.Empty
                End If
                Return mvarPivotMeasure

            End Get
            Set(ByVal value As String)
                mvarPivotMeasure = value
            End Set
        End Property

        Public Property Row() As Integer Implements IPivotCellNote.Row
            Get
                Row = mvarRow
            End Get
            Set(ByVal value As Integer)
                mvarRow = value
            End Set
        End Property
        ''' <summary>
        ''' The list of members that makes up this item.
        ''' </summary>
        Public ReadOnly Property Members() As CVStrings Implements IPivotCellNote.Members
            Get
                ' Created on first read, so a note built by either constructor starts with no list
                ' until something asks for one.
                If mvarMembers Is Nothing Then
                    mvarMembers = New CVStrings
                End If
                Return mvarMembers
            End Get
        End Property

        Public Function BuildString() As String
            ' Serializes this note object into XML

            Dim objSB As StringBuilder

            ' Elements are appended in a fixed order: Row, Col, Comments, PivotMeasure, Members,
            ' all inside a PivotCellNote root.
            objSB = New StringBuilder(String.Empty)


            ' Write the node open
            objSB.Append("<PivotCellNote>")

            ' Now, write the coordinates
            objSB.Append(Replace("<Row><![CDATA[XXX]]></Row>", "XXX", XmlConvert.ToString(Me.Row)))

            ' XmlConvert gives culture-invariant digits, so a column of 12 is written as
            ' <Col><![CDATA[12]]></Col> and parses back with XmlConvert.ToInt32.
            objSB.Append(Replace("<Col><![CDATA[XXX]]></Col>", "XXX", XmlConvert.ToString(Me.Col)))

            ' A "]]>" inside the text is split across two CDATA sections; InnerText joins them back.
            objSB.Append(Replace("<Comments><![CDATA[XXX]]></Comments>", "XXX", Replace(Me.Comments, "]]>", "]]]]><![CDATA[>")))

            ' For example, a measure named a]]>b is written as <![CDATA[a]]]]><![CDATA[>b]]>, and
            ' reading InnerText gives a]]>b again.
            objSB.Append(Replace("<PivotMeasure><![CDATA[XXX]]></PivotMeasure>", "XXX", Replace(Me.PivotMeasure, "]]>", "]]]]><![CDATA[>")))

            objSB.Append(Replace("<Members><![CDATA[XXX]]></Members>", "XXX", Replace(Me.Members.GetCaption, "]]>", "]]]]><![CDATA[>")))

            ' Now write the node close
            objSB.Append("</PivotCellNote>")
            Return objSB.ToString()
        End Function

        Public Function ParserXMLNode(ByVal MySourceNode As System.Xml.XmlNode) As Boolean
            ' Given an node from an XML file, will fill the data

            Dim objCursor As XmlNode
            Dim strItems As String()
            Dim intLoop As Integer
            Try
                objCursor = Nothing

                ' The child lookup is relative to the given node, so it must be the PivotCellNote
                ' element itself. If that node is Nothing, the exception is caught below and the
                ' method returns False.
                objCursor = CType(MySourceNode.SelectSingleNode("Row"), XmlNode)
                ' Check for a blank node. (Should never happen.)
                If (objCursor Is Nothing) Then
                    ' Row and Col are required. When Row is present but Col fails, mvarRow has
                    ' already been overwritten before False is returned.
                    Return False
                ElseIf (String.IsNullOrEmpty(objCursor.InnerText)) Then
                    Return False
                Else
                    ' Text that is not a valid integer throws here, which ends in the catch and a
                    ' False result.
                    mvarRow = XmlConvert.ToInt32(objCursor.InnerText)
                End If

                objCursor = CType(MySourceNode.SelectSingleNode("Col"), XmlNode)
                ' Check for a blank node. (Should never happen.)
                If (objCursor Is Nothing) Then
                    Return False
                ElseIf (String.IsNullOrEmpty(objCursor.InnerText)) Then
                    Return False
                Else
                    mvarColumn = XmlConvert.ToInt32(objCursor.InnerText)
                End If

                objCursor = CType(MySourceNode.SelectSingleNode("Comments"), XmlNode)

                ' Comments and PivotMeasure are optional. When they are missing or empty, the note
                ' keeps whatever value it already had.
                If (objCursor IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(objCursor.InnerText)) Then
                    mvarComments = objCursor.InnerText
                End If

                objCursor = CType(MySourceNode.SelectSingleNode("PivotMeasure"), XmlNode)

                If (objCursor IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(objCursor.InnerText)) Then
                    mvarPivotMeasure = objCursor.InnerText
                End If

                objCursor = CType(MySourceNode.SelectSingleNode("Members"), XmlNode)

                ' Parsed members are appended to the existing list without clearing it first, so
                ' parsing into a note that already has members adds to them.
                If (objCursor IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(objCursor.InnerText)) Then

                    If objCursor.InnerText.Contains("|") Then
                        strItems = Nothing
                        ' For example, the text A|B||C splits into A, B, empty and C. Empty pieces
                        ' are skipped, so three members are added.
                        strItems = objCursor.InnerText.Split("|"c)

                        If (strItems IsNot Nothing) AndAlso (strItems.Length > 0) Then

                            For intLoop = strItems.GetLowerBound(0) To strItems.GetUpperBound(0)
                                If Not String.IsNullOrEmpty(strItems(intLoop)) Then
                                    Me.Members.Add(strItems(intLoop))
                                End If
                            Next
                        Else
                            Me.Members.Add(objCursor.InnerText)
                        End If
                    Else
                        ' Text without a pipe is added whole as a single member.
                        Me.Members.Add(objCursor.InnerText)
                    End If

                End If

                ' True is returned only when every step above has run without an exception.
                Return True


            Catch ex As Exception

            End Try

            ' Any exception during parsing is swallowed, so the caller sees only False. Fields set
            ' before the failure stay changed.
            Return False

        End Function


    End Class

End Namespace
