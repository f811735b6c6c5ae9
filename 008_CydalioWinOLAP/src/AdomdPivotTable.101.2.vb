' Converts one object from either the ADOMD client model or the Cydalio pivot model into a
' descriptor string. Each recognised input is copied into a new static counterpart (StaticMember,
' StaticPivotMember, StaticLevel, StaticHierarchy or StaticCell), and that object's Value is
' returned. Inputs that are already static descriptors return their own Value without any copying.
' No state is kept between calls, so the function can be called in any order and repeated calls on
' the same input build new descriptor objects each time.
Imports System.Text
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


    ''' <summary>
    ''' Turns a cell, member, level or hierarchy into its descriptor string. Nothing and
    ''' unrecognised types both yield the Value of a new StaticEmptyArea.
    ''' </summary>
    Private Function GetStaticMemberAsString(ByVal MyObject As Object) As String

        ' Each branch below uses only its own locals. No variable carries data from one Case into
        ' another, because exactly one Case runs per call.
        Dim xStaticEmptyArea As StaticEmptyArea
        Dim xNullEmptyArea As StaticEmptyArea
        Dim xAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim xStaticMember As Cydalio.Olap.Data.StaticMember
        Dim xPivotMember As Cydalio.Olap.Data.StaticPivotMember
        Dim xContentMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim xContentStaticMember As Cydalio.Olap.Data.StaticMember
        Dim xPivotLevel As Cydalio.Olap.Data.StaticLevel
        Dim xStaticLevel As Cydalio.Olap.Data.StaticLevel
        Dim xAdomdHierarchy As Microsoft.AnalysisServices.AdomdClient.Hierarchy
        Dim xStaticHierarchy As Cydalio.Olap.Data.StaticHierarchy
        Dim xAdomdCell As Microsoft.AnalysisServices.AdomdClient.Cell
        Dim xStaticCell As StaticCell

        ' Matching uses exact runtime types, so a subclass of any listed type matches no case
        ' and falls through to an empty area. Nothing must be tested first because GetType on
        ' Nothing would throw.
        Select Case True
            Case MyObject Is Nothing
                xNullEmptyArea = New StaticEmptyArea
                Return xNullEmptyArea.Value
            ' The five static types are already descriptors, so their Value is returned as is.
            ' They are listed before the ADOMD and pivot types only as a matter of order;
            ' exact-type tests cannot overlap, so moving them would not change any result.
            Case MyObject.GetType() Is GetType(Cydalio.Olap.Data.StaticEmptyArea)
                Return DirectCast(MyObject, StaticEmptyArea).Value
            Case MyObject.GetType() Is GetType(Cydalio.Olap.Data.StaticMember)
                Return DirectCast(MyObject, Cydalio.Olap.Data.StaticMember).Value
            Case MyObject.GetType() Is GetType(Cydalio.Olap.Data.StaticLevel)
                Return DirectCast(MyObject, Cydalio.Olap.Data.StaticLevel).Value
            Case MyObject.GetType() Is GetType(Cydalio.Olap.Data.StaticHierarchy)
                Return DirectCast(MyObject, Cydalio.Olap.Data.StaticHierarchy).Value
            Case MyObject.GetType() Is GetType(Cydalio.Olap.Data.StaticCell)
                Return DirectCast(MyObject, StaticCell).Value
            Case MyObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                ' The StaticMember is filled from the ADOMD member as it stands at call time.
                ' Value is read only after all five fields are set, so a field assigned after the
                ' Return would not appear in the string.
                xStaticMember = New Cydalio.Olap.Data.StaticMember
                xAdomdMember = DirectCast(MyObject, Microsoft.AnalysisServices.AdomdClient.Member)
                xStaticMember.CP = xAdomdMember.Caption
                xStaticMember.UN = xAdomdMember.UniqueName
                xStaticMember.LN = xAdomdMember.LevelName
                xStaticMember.LD = xAdomdMember.LevelDepth
                ' CInt throws OverflowException if ChildCount exceeds Int32.MaxValue. During
                ' serialization that exception is caught above and the whole result becomes an
                ' empty string.
                xStaticMember.CC = CInt(xAdomdMember.ChildCount)
                Return xStaticMember.Value
            ' A PivotMember becomes a StaticPivotMember whose LN holds the level's unique
            ' name, where an ADOMD member gives LevelName.
            Case MyObject.GetType() Is GetType(Cydalio.Olap.Data.PivotMember)
                ' PivotMember.Level is dereferenced twice below, so a PivotMember whose Level is
                ' Nothing throws NullReferenceException here instead of falling through to an
                ' empty area.
                xPivotMember = New Cydalio.Olap.Data.StaticPivotMember
                xPivotMember.CP = DirectCast(MyObject, Cydalio.Olap.Data.PivotMember).CP
                xPivotMember.UN = DirectCast(MyObject, Cydalio.Olap.Data.PivotMember).UN
                xPivotMember.LN = DirectCast(MyObject, Cydalio.Olap.Data.PivotMember).Level.UniqueName
                xPivotMember.LD = DirectCast(MyObject, Cydalio.Olap.Data.PivotMember).Level.Depth
                ' Content is attached as a nested StaticMember only when it is exactly an
                ' ADOMD Member; other content leaves StaticMember unset.
                If DirectCast(MyObject, Cydalio.Olap.Data.PivotMember).Content IsNot Nothing Then
                    ' This uses an exact-type test, matching the outer Select. Any subclass of the
                    ' ADOMD Member, or any other content object, is silently dropped rather than
                    ' converted.
                    If DirectCast(MyObject, Cydalio.Olap.Data.PivotMember).Content.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        xContentMember = DirectCast(DirectCast(MyObject, Cydalio.Olap.Data.PivotMember).Content, Microsoft.AnalysisServices.AdomdClient.Member)
                        xContentStaticMember = New Cydalio.Olap.Data.StaticMember
                        xContentStaticMember.CP = xContentMember.Caption
                        xContentStaticMember.UN = xContentMember.UniqueName
                        xContentStaticMember.LN = xContentMember.LevelName
                        xContentStaticMember.LD = xContentMember.LevelDepth
                        ' This nested member goes through the same Int64-to-Int32 conversion as a
                        ' top-level ADOMD member, so an oversized child count in the content fails
                        ' the whole pivot member.
                        xContentStaticMember.CC = CInt(xContentMember.ChildCount)
                        ' The nested descriptor is attached before xPivotMember.Value is read at
                        ' the return, so the content is included in the same call.
                        xPivotMember.StaticMember = xContentStaticMember
                    End If
                End If
                Return xPivotMember.Value
            ' PivotLevel and connector Level both produce a StaticLevel with caption, unique
            ' name and depth only.
            Case MyObject.GetType() Is GetType(Cydalio.Olap.Data.PivotLevel)
                ' Fields are read through the PivotLevel's inner Level, so that Level must not be
                ' Nothing. LN is never set for levels in either branch; only members carry it.
                xPivotLevel = New Cydalio.Olap.Data.StaticLevel
                xPivotLevel.CP = DirectCast(MyObject, Cydalio.Olap.Data.PivotLevel).Level.Caption
                xPivotLevel.UN = DirectCast(MyObject, Cydalio.Olap.Data.PivotLevel).Level.UniqueName
                xPivotLevel.LD = DirectCast(MyObject, Cydalio.Olap.Data.PivotLevel).Level.Depth
                Return xPivotLevel.Value
            ' A connector Level carries the same three properties itself, so it is read directly
            ' rather than through a wrapper.
            Case MyObject.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                xStaticLevel = New Cydalio.Olap.Data.StaticLevel
                xStaticLevel.CP = DirectCast(MyObject, Cydalio.Connectors.Olap.Level).Caption
                xStaticLevel.UN = DirectCast(MyObject, Cydalio.Connectors.Olap.Level).UniqueName
                xStaticLevel.LD = DirectCast(MyObject, Cydalio.Connectors.Olap.Level).Depth
                Return xStaticLevel.Value
            ' Hierarchies carry caption and unique name only, with no depth.
            Case MyObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Hierarchy)
                ' Unlike members and levels, this descriptor gets no depth. A consumer needing LD
                ' for a hierarchy will find it at its default.
                xStaticHierarchy = New Cydalio.Olap.Data.StaticHierarchy
                xAdomdHierarchy = DirectCast(MyObject, Microsoft.AnalysisServices.AdomdClient.Hierarchy)
                xStaticHierarchy.CP = xAdomdHierarchy.Caption
                xStaticHierarchy.UN = xAdomdHierarchy.UniqueName
                Return xStaticHierarchy.Value
            Case MyObject.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell)
                xStaticCell = New StaticCell
                xAdomdCell = DirectCast(MyObject, Microsoft.AnalysisServices.AdomdClient.Cell)
                If xAdomdCell IsNot Nothing Then
                    ' A cell with a Nothing value leaves VA, FV and DT unset and still returns
                    ' a StaticCell descriptor.
                    If xAdomdCell.Value IsNot Nothing Then
                        ' VA keeps the raw boxed value and FV keeps the server-formatted text, so
                        ' both forms travel together in the descriptor.
                        xStaticCell.VA = xAdomdCell.Value
                        xStaticCell.FV = xAdomdCell.FormattedValue
                        ' DT is chosen from the exact runtime type of the boxed value. For
                        ' example, a value of 3.5 boxed as Double maps to DbType.Double, and 42
                        ' boxed as Int32 maps to DbType.Int32.
                        Select Case True
                            Case xAdomdCell.Value.GetType() Is GetType(System.Boolean)
                                xStaticCell.DT = DbType.Boolean
                            Case xAdomdCell.Value.GetType() Is GetType(System.String)
                                xStaticCell.DT = DbType.String
                            Case xAdomdCell.Value.GetType() Is GetType(System.Double)
                                xStaticCell.DT = DbType.Double
                            Case xAdomdCell.Value.GetType() Is GetType(System.Decimal)
                                xStaticCell.DT = DbType.Decimal
                            Case xAdomdCell.Value.GetType() Is GetType(System.Single)
                                xStaticCell.DT = DbType.Single
                            Case xAdomdCell.Value.GetType() Is GetType(System.Int16)
                                xStaticCell.DT = DbType.Int16
                            Case xAdomdCell.Value.GetType() Is GetType(System.Int32)
                                xStaticCell.DT = DbType.Int32
                            Case xAdomdCell.Value.GetType() Is GetType(System.Int64)
                                xStaticCell.DT = DbType.Int64
                            Case xAdomdCell.Value.GetType() Is GetType(System.UInt16)
                                xStaticCell.DT = DbType.UInt16
                            Case xAdomdCell.Value.GetType() Is GetType(System.UInt32)
                                xStaticCell.DT = DbType.UInt32
                            Case xAdomdCell.Value.GetType() Is GetType(System.UInt64)
                                xStaticCell.DT = DbType.UInt64
                            Case xAdomdCell.Value.GetType() Is GetType(System.Byte)
                                xStaticCell.DT = DbType.Byte
                            Case xAdomdCell.Value.GetType() Is GetType(System.SByte)
                                xStaticCell.DT = DbType.SByte
                            Case xAdomdCell.Value.GetType() Is GetType(System.DateTime)
                                xStaticCell.DT = DbType.DateTime
                            Case xAdomdCell.Value.GetType() Is GetType(System.Guid)
                                xStaticCell.DT = DbType.Guid
                            ' Types not listed get Double only when IsNumeric accepts the
                            ' value; otherwise DT keeps its default.
                            Case Else
                                ' String values never reach this branch, because the String case
                                ' is tested earlier. A numeric-looking string such as "12"
                                ' therefore keeps DbType.String rather than becoming Double.
                                If IsNumeric(xAdomdCell.Value) Then
                                    xStaticCell.DT = DbType.Double
                                End If
                        End Select
                    End If
                End If
                Return xStaticCell.Value
            Case Else
                xStaticEmptyArea = New StaticEmptyArea
                Return xStaticEmptyArea.Value
        End Select
    End Function

End Class
