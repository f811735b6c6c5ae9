' Classifies the cell's DT value as numeric, boolean or date-time, and holds the cell's
' StaticMembers, created on first read, plus a reference to another StaticCell.
Imports Cydalio.Common.Aggregation
Imports Cydalio.Olap.Metadata
Imports Cydalio.Common.Data
Imports Cydalio.Common

Namespace Olap.Data
    Partial Public Class StaticCell
        Implements IStaticMember

        Public ReadOnly Property IsDTNumeric As Boolean
            Get
                Select Case True
                    ' True only for the signed and unsigned integer DbTypes and for Single, Double
                    ' and Decimal; any other DT, including Boolean and DateTime, gives False.
                    Case DT = DbType.Int16 Or DT = DbType.Int32 Or DT = DbType.Int64 Or DT = DbType.Single Or DT = DbType.Double Or _
                         DT = DbType.Decimal Or DT = DbType.Byte Or DT = DbType.SByte Or DT = DbType.UInt64 Or DT = DbType.UInt32 Or DT = DbType.UInt16
                        Return True
                    Case Else
                        Return False
                End Select
            End Get
        End Property

        Public Property StaticMembers As StaticMembers
            Get
                ' Because of this lazy creation the getter never returns Nothing; assigning
                ' Nothing through the setter just means a new instance is made on the next read.
                If mvarStaticMembers Is Nothing Then
                    mvarStaticMembers = New StaticMembers
                End If
                Return mvarStaticMembers
            End Get
            Set(ByVal value As StaticMembers)
                mvarStaticMembers = value
            End Set
        End Property
        Public ReadOnly Property IsBoolean As Boolean
            Get
                Return DT = DbType.Boolean
            End Get
        End Property
        Public ReadOnly Property IsDateTime As Boolean
            Get
                Return DT = DbType.DateTime
            End Get
        End Property


        Public Property StaticCell2 As StaticCell
            Get
                ' Unlike StaticMembers, no instance is created here, so this can return Nothing.
                Return mvarStaticCell2
            End Get
            Set(ByVal value As StaticCell)
                mvarStaticCell2 = value
            End Set
        End Property

    End Class
End Namespace
