' Shared helpers that each take an untyped Object, cast it to an editor or ribbon control type,
' and make one call on it. NoInlining keeps every helper as its own call frame rather than letting
' the JIT merge it into callers.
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
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    ''' <summary>
    ''' Copy, Cut and Paste require an MdxEditor. DirectCast throws InvalidCastException for any
    ''' other type, and Nothing passes the cast but fails on the call.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CopyEditorText(editor As Object)
        DirectCast(editor, Global.Cydalio.Win.Controls.MdxEditor).Copy()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CutEditorText(editor As Object)
        DirectCast(editor, Global.Cydalio.Win.Controls.MdxEditor).Cut()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub PasteEditorText(editor As Object)
        DirectCast(editor, Global.Cydalio.Win.Controls.MdxEditor).Paste()
    End Sub

    ''' <summary>
    ''' Undo and Redo cast to TextEditorControl, so they accept any control of that type and not
    ''' just an MdxEditor.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub UndoEditor(editor As Object)
        DirectCast(editor, Global.ICSharpCode.TextEditor.TextEditorControl).Undo()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RedoEditor(editor As Object)
        DirectCast(editor, Global.ICSharpCode.TextEditor.TextEditorControl).Redo()
    End Sub


    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNumericBoxValue(numericBox As Object) As Decimal
        Return DirectCast(numericBox, C1.Win.C1Ribbon.RibbonNumericBox).Value
    End Function

    ''' <summary>
    ''' Convert.ToInt32 rounds half to even, so 2.5 gives 2 and 3.5 gives 4. Values outside the
    ''' Int32 range throw OverflowException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function DecimalToInt32(value As Decimal) As Integer
        Return Convert.ToInt32(value)
    End Function

End Class
