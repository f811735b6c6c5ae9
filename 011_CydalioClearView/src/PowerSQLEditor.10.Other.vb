' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSQLEditor.10.vb.

Imports System.CodeDom.Compiler
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports ICSharpCode.TextEditor.Document
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.Services
Imports Cydalio.Win.OLAP.Source
Imports System.ComponentModel
Imports Cydalio.Win.OLAP
Imports System.Deployment.Application
Imports System.Runtime.CompilerServices

Partial Public Class PowerSQLEditor

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ReplaceText(text As Object, oldValue As Object, newValue As Object) As Object
        ' An empty or Nothing oldValue throws; a Nothing newValue removes every match.
        Return DirectCast(text, String).Replace(DirectCast(oldValue, String), DirectCast(newValue, String))
    End Function

End Class
