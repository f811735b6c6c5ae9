' Handles the MDX editor's side of drag and drop for this form. While a drag hovers over the
' editor, the payload is read as a one-element string array holding a type's full name, and a copy
' is allowed only for the listed OLAP object types. That name is kept in mvarDragItem.
' InsertString splices text into the editor at the caret. Option Strict Off lets the untyped drag
' data be assigned straight to a string array.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports Cydalio.Common.Utils
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common

Imports C1.Win.C1Command
Imports Cydalio.Common.Enumerations
Imports Cydalio.Common.Utils.StringUtils
Imports Cydalio.Common.Utils.Validator
Imports Cydalio.Common.Utils.WinUtils
Imports Cydalio.Common.Utils.DatabaseUtils

Namespace Win.OLAP.Source
Partial Public Class FormNamedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip

#Region " Code to handle the Expressions - ByVal Form "

    Private Sub OnMdxEditorDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Found As Boolean
        Dim ans As String
        Dim List() As String
        Dim Cnt As Integer

        List = e.Data.GetData(System.Windows.Forms.DataFormats.StringFormat)
        ' The name is cleared and the effect set to None first, so a drag that is rejected early
        ' leaves no stale name from an earlier drag and shows the no-drop cursor.
        mvarDragItem = String.Empty
        e.Effect = System.Windows.Forms.DragDropEffects.None

        ' A null payload, or one with more or fewer than one entry, is rejected, so the loop below
        ' only ever copies that single entry.
        Found = Not List Is Nothing AndAlso List.Length = 1
        If Not Found Then Exit Sub

        For Cnt = List.GetLowerBound(0) To List.GetUpperBound(0)
            mvarDragItem = mvarDragItem & List(Cnt)
        Next

        ans = mvarDragItem
        ' Matching is by exact full type name. A payload naming Cube, Dimension, Hierarchy, Level,
        ' Member, Measure, CalculatedMember, CalculatedSet, NamedSet or PivotQueryFunction gets
        ' Copy; any other string keeps None but still stays in mvarDragItem.
        Found = ans = GetType(Cydalio.Connectors.Olap.Cube).FullName

        If Found Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Exit Sub
        End If
        Found = ans = GetType(Dimension).FullName

        If Found Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Exit Sub
        End If
        Found = ans = GetType(Hierarchy).FullName

        If Found Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Exit Sub
        End If
        Found = ans = GetType(Level).FullName

        If Found Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Exit Sub
        End If
        Found = ans = GetType(Member).FullName

        If Found Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Exit Sub
        End If
        Found = ans = GetType(Measure).FullName

        If Found Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Exit Sub
        End If
        Found = ans = GetType(CalculatedMember).FullName

        If Found Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Exit Sub
        End If
        Found = ans = GetType(CalculatedSet).FullName

        If Found Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Exit Sub
        End If
        Found = ans = GetType(Cydalio.Connectors.Olap.NamedSet).FullName

        If Found Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Exit Sub
        End If
        Found = ans = GetType(PivotQueryFunction).FullName

        If Found Then
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
            Exit Sub
        End If

        e.Effect = System.Windows.Forms.DragDropEffects.None
    End Sub

    Private Sub InsertString(ByVal MyText As String)
        Dim Pos As Integer
        Dim MyString As String
        Dim IsEmptyText As Boolean

        ' Null or empty text leaves the editor unchanged.
        IsEmptyText = String.IsNullOrEmpty(MyText)
        If IsEmptyText Then Exit Sub

        ' The text is inserted at the caret and the selection length is ignored, so selected text
        ' is kept, not replaced. For example, Text "ABCD" with SelectionStart 2 and MyText "x"
        ' gives "ABxCD".
        Pos = MdxEditor.SelectionStart
        MyString = MdxEditor.Text.Substring(Pos)

        MdxEditor.Text = MdxEditor.Text.Substring(0, Pos)
        MdxEditor.Text = MdxEditor.Text & MyText
        MdxEditor.Text = MdxEditor.Text & MyString
    End Sub

#End Region

End Class
End Namespace
