' Turns an OLAP object into the string form of a matching Static type. It accepts the Static types
' themselves, live ADOMD.NET members, hierarchies and cells, and pivot members and levels. Live
' objects are first copied field by field into a new Static instance, so only the copied values
' reach the string. Types are matched exactly and in order. Nothing, or any type not listed,
' yields the string of a fresh StaticEmptyArea.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.OlapServer.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Supporting Functions "

    ''' <summary>
    ''' Returns the ToString of a Static object built from or equal to MyObject, so callers get text
    ''' for any input, including Nothing.
    ''' </summary>
    Private Function GetStaticMemberAsString(ByVal MyObject As Object) As String

        Dim mSection As String = ""
        Dim mSec As Cydalio.Olap.Data.StaticEmptyArea
        Dim mSec2 As Cydalio.Olap.Data.StaticEmptyArea

        Dim asc As Microsoft.AnalysisServices.AdomdClient.Member
        Dim ASCMemb As Cydalio.Olap.Data.StaticMember
        Dim asPivot As Cydalio.Olap.Data.StaticPivotMember
        Dim asChildMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim asChildMemb As Cydalio.Olap.Data.StaticMember
        Dim asChildLevel As Cydalio.Olap.Data.StaticLevel
        Dim sLevel As Cydalio.Olap.Data.StaticLevel
        Dim sHier As Microsoft.AnalysisServices.AdomdClient.Hierarchy
        Dim asChildHier As Cydalio.Olap.Data.StaticHierarchy
        Dim mCell As Microsoft.AnalysisServices.AdomdClient.Cell
        Dim asCell As Cydalio.Olap.Data.StaticCell

        ' Select Case True runs the first case whose test is true, so the Nothing test must stay
        ' first, because every later case calls MyObject.GetType, which would throw
        ' NullReferenceException on Nothing. GetType Is compares exact runtime types, so a
        ' subclass of any listed type is not matched and falls to Case Else.
        Select Case True
            Case MyObject Is Nothing
                mSec2 = New Cydalio.Olap.Data.StaticEmptyArea
                mSection = mSec2.ToString

            ' Objects already in Static form are turned into text directly, with no copy made.
            Case MyObject.GetType Is GetType(Cydalio.Olap.Data.StaticEmptyArea)
                mSection = CType(MyObject, Cydalio.Olap.Data.StaticEmptyArea).ToString

            Case MyObject.GetType Is GetType(Cydalio.Olap.Data.StaticMember)
                mSection = CType(MyObject, Cydalio.Olap.Data.StaticMember).ToString

            Case MyObject.GetType Is GetType(Cydalio.Olap.Data.StaticLevel)
                mSection = CType(MyObject, Cydalio.Olap.Data.StaticLevel).ToString

            Case MyObject.GetType Is GetType(Cydalio.Olap.Data.StaticHierarchy)
                mSection = CType(MyObject, Cydalio.Olap.Data.StaticHierarchy).ToString

            Case MyObject.GetType Is GetType(Cydalio.Olap.Data.StaticCell)
                mSection = CType(MyObject, Cydalio.Olap.Data.StaticCell).ToString

            ' A live ADOMD.NET member is copied into a StaticMember first: caption, unique name,
            ' level name, level depth and child count go to CP, UN, LN, LD and CC.
            Case MyObject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                ASCMemb = New Cydalio.Olap.Data.StaticMember
                asc = CType(MyObject, Microsoft.AnalysisServices.AdomdClient.Member)

                With ASCMemb
                    .CP = asc.Caption
                    .UN = asc.UniqueName
                    .LN = asc.LevelName
                    .LD = asc.LevelDepth
                    ' ChildCount is a Long, so CInt throws OverflowException if the count exceeds
                    ' Integer.MaxValue.
                    .CC = CInt(asc.ChildCount)
                End With

                mSection = ASCMemb.ToString

            ' Pivot members take LN and LD from their Level rather than from themselves, and CC is
            ' not set for them.
            Case MyObject.GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                asPivot = New Cydalio.Olap.Data.StaticPivotMember
                With asPivot
                    .CP = CType(MyObject, Cydalio.Olap.Data.PivotMember).Caption
                    .UN = CType(MyObject, Cydalio.Olap.Data.PivotMember).UniqueName
                    .LN = CType(MyObject, Cydalio.Olap.Data.PivotMember).Level.UniqueName
                    .LD = CType(MyObject, Cydalio.Olap.Data.PivotMember).Level.Depth
                End With

                ' The wrapped StaticMember is converted only when it is exactly an ADOMD.NET
                ' Member. Nothing or any other type leaves asPivot.StaticMember as the new
                ' instance had it.
                If CType(MyObject, Cydalio.Olap.Data.PivotMember).StaticMember IsNot Nothing Then
                    If CType(MyObject, Cydalio.Olap.Data.PivotMember).StaticMember.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        asChildMember = CType(CType(MyObject, Cydalio.Olap.Data.PivotMember).StaticMember, Microsoft.AnalysisServices.AdomdClient.Member)

                        asChildMemb = New Cydalio.Olap.Data.StaticMember
                        With asChildMemb
                            .CP = asChildMember.Caption
                            .UN = asChildMember.UniqueName
                            .LN = asChildMember.LevelName
                            .LD = asChildMember.LevelDepth
                            .CC = CInt(asChildMember.ChildCount)
                        End With

                        asPivot.StaticMember = asChildMemb
                    End If
                End If

                mSection = asPivot.ToString

            ' PivotLevel values are read through its Level property, and no LN is set for levels.
            Case MyObject.GetType Is GetType(Cydalio.Olap.Data.PivotLevel)
                asChildLevel = New Cydalio.Olap.Data.StaticLevel
                With asChildLevel
                    .CP = CType(MyObject, Cydalio.Olap.Data.PivotLevel).Level.Caption
                    .UN = CType(MyObject, Cydalio.Olap.Data.PivotLevel).Level.UniqueName
                    .LD = CType(MyObject, Cydalio.Olap.Data.PivotLevel).Level.Depth
                End With

                mSection = asChildLevel.ToString

            ' Connector levels expose Caption, UniqueName and Depth directly, so they map onto
            ' StaticLevel without going through an inner Level.
            Case MyObject.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                sLevel = New Cydalio.Olap.Data.StaticLevel
                With sLevel
                    .CP = CType(MyObject, Cydalio.Connectors.Olap.Level).Caption
                    .UN = CType(MyObject, Cydalio.Connectors.Olap.Level).UniqueName
                    .LD = CType(MyObject, Cydalio.Connectors.Olap.Level).Depth
                End With

                mSection = sLevel.ToString

            ' Hierarchies copy only CP and UN.
            Case MyObject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Hierarchy)
                asChildHier = New Cydalio.Olap.Data.StaticHierarchy
                sHier = CType(MyObject, Microsoft.AnalysisServices.AdomdClient.Hierarchy)

                With asChildHier
                    .CP = sHier.Caption
                    .UN = sHier.UniqueName
                End With

                mSection = asChildHier.ToString

            Case MyObject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell)
                asCell = New Cydalio.Olap.Data.StaticCell
                mCell = CType(MyObject, Microsoft.AnalysisServices.AdomdClient.Cell)

                ' A cell whose value is Nothing is still turned into text, as a StaticCell with
                ' none of VA, FV or DT assigned.
                If mCell IsNot Nothing AndAlso mCell.Value IsNot Nothing Then
                    asCell.VA = mCell.Value
                    asCell.FV = mCell.FormattedValue

                    ' DT is chosen from the exact runtime type of the value. For example, a
                    ' Decimal 12.5 sets DbType.Decimal, while a String "42" stops at the String
                    ' case before IsNumeric is ever tried.
                    Select Case True
                        Case mCell.Value.GetType Is GetType(Boolean) : asCell.DT = DbType.Boolean
                        Case mCell.Value.GetType Is GetType(String) : asCell.DT = DbType.String
                        Case mCell.Value.GetType Is GetType(Double) : asCell.DT = DbType.Double
                        Case mCell.Value.GetType Is GetType(Decimal) : asCell.DT = DbType.Decimal
                        Case mCell.Value.GetType Is GetType(Single) : asCell.DT = DbType.Single
                        Case mCell.Value.GetType Is GetType(Short) : asCell.DT = DbType.Int16
                        Case mCell.Value.GetType Is GetType(Integer) : asCell.DT = DbType.Int32
                        Case mCell.Value.GetType Is GetType(Long) : asCell.DT = DbType.Int64
                        Case mCell.Value.GetType Is GetType(UShort) : asCell.DT = DbType.UInt16
                        Case mCell.Value.GetType Is GetType(UInteger) : asCell.DT = DbType.UInt32
                        Case mCell.Value.GetType Is GetType(ULong) : asCell.DT = DbType.UInt64
                        Case mCell.Value.GetType Is GetType(Byte) : asCell.DT = DbType.Byte
                        Case mCell.Value.GetType Is GetType(SByte) : asCell.DT = DbType.SByte
                        Case mCell.Value.GetType Is GetType(DateTime) : asCell.DT = DbType.DateTime
                        Case mCell.Value.GetType Is GetType(Guid) : asCell.DT = DbType.Guid
                        ' Value types not listed above become DbType.Double only if IsNumeric
                        ' accepts them; otherwise DT keeps whatever the new StaticCell held.
                        Case Else
                            If IsNumeric(mCell.Value) Then
                                asCell.DT = DbType.Double
                            End If
                    End Select
                End If

                mSection = asCell.ToString

            ' Any unmatched type, including subclasses of the listed ones, produces the same text
            ' as Nothing does.
            Case Else
                mSec = New Cydalio.Olap.Data.StaticEmptyArea
                mSection = mSec.ToString
        End Select

        Return mSection
    End Function

#End Region

End Class
