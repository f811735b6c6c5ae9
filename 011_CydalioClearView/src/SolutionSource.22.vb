' Declares, inside the TreeView-derived SolutionSource, a private holder that pairs any object
' with whether it was copied or cut.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Resources.ClearViewMessages
Imports Cydalio.Common.ErrorInfo
Imports System.Windows.Forms
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.MDX

Partial Public Class SolutionSource
    Inherits TreeView
#Region " ClearView Reports management"

    Private Class PPCopyObject
        ''' <summary>
        ''' Unknown is listed first, so it is zero and the default for an unset field.
        ''' </summary>
        Enum OperationEnum
            Unknown
            Copy
            Cut
        End Enum
        Public Tag As Object
        Public Operation As OperationEnum
        ''' <summary>
        ''' Leaves an empty holder with no object and no chosen operation.
        ''' </summary>
        Public Sub New()
            Tag = Nothing
            Operation = OperationEnum.Unknown
        End Sub
        Public Sub New(ByVal MyTag As Object, ByVal MyOperation As OperationEnum)
            Tag = MyTag
            Operation = MyOperation
        End Sub
    End Class

#End Region

End Class
