Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common

Partial Public Class StartPage
    Inherits ScrollableControl
    Implements IColorSchema

End Class
