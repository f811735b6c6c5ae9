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
        ' Start the thresholds near the ends of the Double range (limit about 1.8E+308). They are
        ' set before InitializeGUI and InitializeControls, so both run with these values already
        ' in place.
        Me.txtMinimumValue.Value = -1.0E+300
        Me.txtMaximumValue.Value = 1.0E+300
        ' mvarFirstPass is False only while InitializeGUI runs and True from then on, including
        ' during InitializeControls.
        mvarFirstPass = False
        InitializeGUI()
        mvarFirstPass = True

        InitializeControls(MyPivotMeasure)

        ' The colour schema is applied last, after the controls have been filled from the measure.
        SetColorSchema(myColorSchema)

    End Sub
#End Region

End Class
End Namespace
