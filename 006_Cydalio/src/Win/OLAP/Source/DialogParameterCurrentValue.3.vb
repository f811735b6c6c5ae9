' Part of a ribbon-styled dialog class that gives callers read-only access to two fields of the
' same class: a text value and a pivot parameter. Only the text getter alters anything, by turning
' a missing value into an empty string.
#Region "Imports"

Imports System.ComponentModel

Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Layout
Imports Cydalio.Win.Controls.Editors.OutLook
Imports Cydalio.Win.Controls.Buttons
Imports Cydalio.Win.Controls.Globals
Imports Cydalio.Win.Controls.Misc
Imports Cydalio.Win.Controls.ListView
Imports Cydalio.Common.Tools.Repository
Imports Cydalio.Common.Objects.ClassMembers
Imports Cydalio.Common.Objects.Columns
Imports Cydalio.Common.Objects.Constants
Imports Cydalio.Common.Objects.Tables
Imports Cydalio.Common.Objects
Imports Cydalio.Common.Collections
Imports Cydalio.Common.Collections.Columns
Imports Cydalio.Common.Collections.ClassMembers
Imports Cydalio.Common.Collections.Tables

Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.Common.Tools
Imports Cydalio.Common.Interfaces

Imports Cydalio.Solutions
Imports Cydalio.Solutions.Parameters
Imports Cydalio.Solutions.Columns
Imports Cydalio.Solutions.Tools
Imports Cydalio.Solutions.Tools.Builders
Imports Cydalio.Solutions.Columns.Editors
Imports Cydalio.Solutions.Tables.Tools
Imports Cydalio.Solutions.Tables.Items



#End Region

Namespace Win.OLAP.Source
    Partial Public Class DialogParameterCurrentValue
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Common.IColorSchema

#Region "Variables..."

#End Region

#Region "Public Properties..."

        Public ReadOnly Property CurrentValue() As String
            Get
                ' A Nothing field is replaced by String.Empty and written back, so callers never
                ' receive Nothing and the field stays normalized for later reads; an empty string
                ' is simply reassigned to itself.
                If String.IsNullOrEmpty(mvarCurrentValue) Then mvarCurrentValue = String.Empty
                Return mvarCurrentValue

            End Get
        End Property

        ''' <summary>
        ''' Unlike CurrentValue, no substitution happens here; the field is returned exactly as
        ''' stored.
        ''' </summary>
        Public ReadOnly Property PivotParameter() As PivotParameter
            Get
                Return mvarPivotParameter
            End Get
        End Property

#End Region

    End Class
End Namespace
