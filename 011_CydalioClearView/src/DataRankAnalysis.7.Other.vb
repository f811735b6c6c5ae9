' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DataRankAnalysis.7.vb.

Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Command
Imports Cydalio.OlapParser

Partial Public Class DataRankAnalysis

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallAddParserObject(ByVal control As Object, ByVal parserObj As Object)
        ' Only a DataRankAnalysis control and a ParserObject are accepted. Other control or
        ' object types throw.
        DirectCast(control, DataRankAnalysis).AddParserObject(DirectCast(parserObj, ParserObject))
    End Sub

End Class
