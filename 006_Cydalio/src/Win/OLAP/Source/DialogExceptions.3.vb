Imports Cydalio.Olap.Data
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Utilities
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.PropertySelector
Imports Cydalio.Win.OLAP.Common.Utilities
Imports Cydalio.Olap.Utilities
Imports Cydalio.Common
Imports C1.Win.C1TrueDBGrid
Imports C1.C1Excel
Imports Cydalio.Common.Exceptions
Imports System.ComponentModel
Imports Cydalio.My.Resources
Imports Cydalio.Win.OLAP.Common
Imports Cydalio.Solutions.Common
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.Editors

Namespace Win.OLAP.Source
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure, ByVal myColorSchema As ColorSchemaEnum)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The value box takes the whole Decimal range. It is set before InitializeGUI and
        ' InitializeControls, so both run with this range already in place.
        Me.C1Value.Minimum = Decimal.MinValue
        Me.C1Value.Maximum = Decimal.MaxValue
        ' mvarFirstPass is False only while InitializeGUI runs and True from then on, including
        ' during InitializeControls.
        mvarFirstPass = False
        InitializeGUI()
        mvarFirstPass = True

        InitializeControls(MyPivotMeasure)

        ' The colour schema is applied last, after the controls have been filled from the measure.
        SetColorSchema(Me, myColorSchema)

    End Sub
#End Region

End Class
End Namespace
