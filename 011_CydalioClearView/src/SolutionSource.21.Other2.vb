' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SolutionSource.21.vb.

Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices

Partial Public Class SolutionSource

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function Localize(ByVal source As Object, ByVal key As Object) As Object
        Return DirectCast(source, SolutionSource).SetLocalization(DirectCast(key, String))
    End Function

End Class
