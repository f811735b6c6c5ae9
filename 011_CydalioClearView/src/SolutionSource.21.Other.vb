' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SolutionSource.21.vb.

Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices

Partial Public Class SolutionSource

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsChangeDataSourceOk(ByVal form As Object) As Boolean
        Return DirectCast(form, FormChangeDataSource).DialogOk
    End Function

End Class
