' StaticCell holds one cell's type tag, data type, raw, converted and formatted values, matched
' row and column, and a member collection, and round-trips its core values through a
' pipe-delimited "KEY:value|" string. BuildString writes TP, DT, VA, CV and FV, rendering values
' as culture-invariant XML text. ParseString splits such a string, assigns fields by prefix, then
' turns VA and CV back into typed values according to DT. QM, MR, MC, Matched, FCV and the member
' collection never enter the string; only Clone carries them over.
Imports System.Text
Imports System.Xml
Imports Cydalio.Common

Namespace Olap.Data

<Serializable()> _
Partial Public Class StaticCell
    Implements IStaticMember

    ' type of cell
    Public TP As String

    ' data type
    Public DT As System.Data.DbType

    ' raw value
    Public VA As Object

    ' converted value
    Public CV As Object

    ' formated converted value
    Public FCV As String

    ' formated value
    Public FV As String

    ' member name for each dimension
    Public QM As String

    ' static members
    Private mvarStaticMembers As StaticMembers
    ''' <summary>
    ''' A second cell, copied only by Clone when asked for and never written by BuildString.
    ''' </summary>
    Private mvarStaticCell2 As StaticCell

    ' matched	row
    Public MR As Integer
    ' matched column
    Public MC As Integer

    ' flags whether matched
    Public Matched As Boolean

    ''' <summary>
    ''' Matched keeps its default False and the second cell starts as Nothing.
    ''' </summary>
    Public Sub New()
        Me.DT = DbType.Object
        Me.TP = "TC"
        Me.FV = String.Empty
        Me.MC = 0
        Me.VA = Nothing
        Me.MR = 0
        Me.CV = Nothing
        Me.QM = String.Empty
        Me.FCV = String.Empty

    End Sub

    ''' <summary>
    ''' VA and CV are copied as object references, not deep-copied, while members and the optional
    ''' second cell get their own clones.
    ''' </summary>
    Public Function Clone(Optional ByVal MyIncludeCell2 As Boolean = False) As StaticCell
        Dim loClone As New StaticCell
        Dim loMember As StaticMember

        loClone.TP = Me.TP

        loClone.DT = Me.DT

        loClone.VA = Me.VA

        loClone.CV = Me.CV

        loClone.FCV = Me.FCV

        loClone.FV = Me.FV

        loClone.QM = Me.QM

        loClone.MR = Me.MR

        loClone.MC = Me.MC

        loClone.Matched = Me.Matched

        If MyIncludeCell2 AndAlso Me.mvarStaticCell2 IsNot Nothing Then
            ' The nested Clone runs with the default False, so only one level of second cell is
            ' copied.
            loClone.mvarStaticCell2 = Me.mvarStaticCell2.Clone()
        End If

        ' Clearing first leaves the clone holding nothing but copies of this cell's members, in
        ' the same order.
        loClone.StaticMembers.Clear()

        For Each loMember In Me.StaticMembers
            loClone.StaticMembers.Add(loMember.Clone)
        Next

        Return loClone

    End Function

    Public Function BuildString() As String Implements IStaticMember.BuildString
        Dim loBuilder As StringBuilder

        loBuilder = New StringBuilder(String.Empty)

        loBuilder.Append("TP:" + Me.TP + "|")

        loBuilder.Append("DT:" + (Me.DT.ToString) + "|")

        loBuilder.Append("VA:" + Me.BuildValue + "|")

        ' These defaults are written back to the cell, so building a string changes it. Example:
        ' VA = 3.5 and CV Nothing give "VA:3.5|CV:3.5|", and CV stays 3.5 afterwards.
        If CV Is Nothing Then
            CV = VA
        End If

        If String.IsNullOrEmpty(Me.FCV) Then
            FCV = FV
        End If

        loBuilder.Append("CV:" + Me.BuildConvertedValue + "|")

        loBuilder.Append("FV:" + Me.FV + "|")

        Return loBuilder.ToString
    End Function


    Private Function BuildValue() As String
        Return BuildXmlText(VA)
    End Function

    Private Function BuildConvertedValue() As String
        Return BuildXmlText(CV)
    End Function

    ''' <summary>
    ''' The culture-invariant text of a value, the form ParseString converts back by DT.
    ''' </summary>
    Private Shared Function BuildXmlText(ByVal MyValue As Object) As String
        If MyValue Is Nothing Then Return String.Empty
        ' Boolean, DateTime and Double are also IFormattable, so they must be tested before the
        ' general case; their XmlConvert forms (for example "true") are the ones ParseString reads
        ' back.
        If TypeOf MyValue Is Boolean Then Return XmlConvert.ToString(CBool(MyValue))
        If TypeOf MyValue Is DateTime Then Return XmlConvert.ToString(CDate(MyValue), XmlDateTimeSerializationMode.Local)
        If TypeOf MyValue Is Double Then Return XmlConvert.ToString(CDbl(MyValue))
        ' Remaining formattable values, such as Decimal or Int32, use the invariant culture, so
        ' 1234.5D gives "1234.5" whatever the machine's locale. Anything else, including String,
        ' falls through to CStr.
        If TypeOf MyValue Is IFormattable Then Return CType(MyValue, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
        Return CStr(MyValue)
    End Function

    Public Sub ParseString(ByVal MyString As String) Implements IStaticMember.ParseString

        Dim lsParts() As String
        Dim lsPart As String

        ' An empty or missing string leaves every field as it was.
        If String.IsNullOrEmpty(MyString) Then
            Exit Sub
        End If

        lsParts = MyString.Split("|"c)

        If lsParts Is Nothing Then
            Exit Sub
        End If

        If lsParts.Length <= 0 Then
            Exit Sub
        End If

        For Each lsPart In lsParts

            If Not String.IsNullOrEmpty(lsPart) Then

                ' The first matching prefix wins, and unknown parts are skipped. A repeated key
                ' overwrites the earlier one. Mid from the fourth character takes the rest of the
                ' part, so "TP:TC" gives "TC".
                Select Case True
                    Case lsPart.StartsWith("TP:")
                        TP = Mid(lsPart, Len("TP:") + 1, Len(lsPart))

                    Case lsPart.StartsWith("VA:")
                        VA = Mid(lsPart, Len("VA:") + 1, Len(lsPart))

                    Case lsPart.StartsWith("CV:")
                        CV = Mid(lsPart, Len("CV:") + 1, Len(lsPart))

                    Case lsPart.StartsWith("FV:")
                        FV = Mid(lsPart, Len("FV:") + 1, Len(lsPart))

                    Case lsPart.StartsWith("DT:")
                        ' The type name is matched case-insensitively, and a name that is not a
                        ' DbType makes Enum.Parse throw.
                        DT = CType([Enum].Parse(GetType(System.Data.DbType), Mid(lsPart, Len("DT:") + 1, Len(lsPart)), True), DbType)
                End Select

            End If

        Next

        ' Conversion runs after the loop, so DT may appear anywhere in the string. A DbType not
        ' listed here, such as Object or Guid, leaves the value as text. A bare "VA:" arrives as
        ' an empty string, not Nothing.
        If Not VA Is Nothing Then
            If DT = DbType.Boolean Then VA = XmlConvert.ToBoolean(CStr(VA))
            If DT = DbType.String Then VA = CStr(VA)
            If DT = DbType.DateTime Then VA = XmlConvert.ToDateTime(CStr(VA), XmlDateTimeSerializationMode.Local)
            If DT = DbType.Double Then VA = XmlConvert.ToDouble(CStr(VA))
            If DT = DbType.Decimal Then VA = XmlConvert.ToDecimal(CStr(VA))
            If DT = DbType.Single Then VA = XmlConvert.ToSingle(CStr(VA))
            If DT = DbType.Int16 Then VA = XmlConvert.ToInt16(CStr(VA))
            If DT = DbType.Int32 Then VA = XmlConvert.ToInt32(CStr(VA))
            If DT = DbType.Int64 Then VA = XmlConvert.ToInt64(CStr(VA))
            If DT = DbType.UInt16 Then VA = XmlConvert.ToUInt16(CStr(VA))
            If DT = DbType.UInt32 Then VA = XmlConvert.ToUInt32(CStr(VA))
            If DT = DbType.UInt64 Then VA = XmlConvert.ToUInt64(CStr(VA))
            If DT = DbType.Byte Then VA = XmlConvert.ToByte(CStr(VA))
            If DT = DbType.SByte Then VA = XmlConvert.ToSByte(CStr(VA))
        End If

        If Not CV Is Nothing Then
            If DT = DbType.Boolean Then CV = XmlConvert.ToBoolean(CStr(CV))
            If DT = DbType.String Then CV = CStr(CV)
            If DT = DbType.DateTime Then CV = XmlConvert.ToDateTime(CStr(CV), XmlDateTimeSerializationMode.Local)
            If DT = DbType.Double Then CV = XmlConvert.ToDouble(CStr(CV))
            If DT = DbType.Decimal Then CV = XmlConvert.ToDecimal(CStr(CV))
            If DT = DbType.Single Then CV = XmlConvert.ToSingle(CStr(CV))
            If DT = DbType.Int16 Then CV = XmlConvert.ToInt16(CStr(CV))
            If DT = DbType.Int32 Then CV = XmlConvert.ToInt32(CStr(CV))
            If DT = DbType.Int64 Then CV = XmlConvert.ToInt64(CStr(CV))
            If DT = DbType.UInt16 Then CV = XmlConvert.ToUInt16(CStr(CV))
            If DT = DbType.UInt32 Then CV = XmlConvert.ToUInt32(CStr(CV))
            If DT = DbType.UInt64 Then CV = XmlConvert.ToUInt64(CStr(CV))
            If DT = DbType.Byte Then CV = XmlConvert.ToByte(CStr(CV))
            If DT = DbType.SByte Then CV = XmlConvert.ToSByte(CStr(CV))
        End If

        ' With no CV part, CV falls back to VA, matching the default BuildString applies.
        If CV Is Nothing Then
            CV = VA
        End If

    End Sub

End Class

End Namespace
