' Design-time type editor that shows an integer property value as a thumbnail taken from an
' ImageList. Painting and edit style are handed to the editor registered for Image. GetEditStyle
' stores the edited instance's ImageList, and later PaintValue calls use it to look up the image
' at the index. PaintValue draws nothing until a non-empty list has been stored.
Imports System.ComponentModel
Imports System.Drawing.Design

    Public Class SuperNodeIconEditor
        Inherits UITypeEditor

        Private mvarImageEditor As Object
        Private mvarImageList As Object

        Public Sub New()
            ' Fetches the editor registered for Image; if none is registered this is Nothing,
            ' which PaintValue checks before drawing.
            mvarImageEditor = CType(TypeDescriptor.GetEditor(GetType(Image), GetType(UITypeEditor)), UITypeEditor)
        End Sub

        Public Overrides Function GetPaintValueSupported( _
            ByVal context As ITypeDescriptorContext) As Boolean
            Return CType(mvarImageEditor, UITypeEditor).GetPaintValueSupported(context)
        End Function

        Public Overrides Sub PaintValue(ByVal e As PaintValueEventArgs)
            Dim iIndex As Integer
            Dim bValueIsInt As Boolean

            ' A missing or empty list leaves no image to show, so painting stops early.
            bValueIsInt = mvarImageList Is Nothing

            If Not bValueIsInt Then
                bValueIsInt = CType(mvarImageList, ImageList).Images.Count = 0
            End If

            If bValueIsInt Then Exit Sub

            ' Only an Integer value can be used as an index.
            bValueIsInt = Not mvarImageEditor Is Nothing And TypeOf e.Value Is Integer

            If Not bValueIsInt Then Exit Sub

            iIndex = CInt(e.Value)

            ' Valid indexes run from zero to Count - 1; with 3 images, 0 to 2 are drawn and 3 or
            ' -1 are skipped.
            bValueIsInt = iIndex >= 0 And iIndex <= CType(mvarImageList, ImageList).Images.Count - 1

            If Not bValueIsInt Then Exit Sub

            ' Builds new paint arguments that pass the looked-up Image in place of the integer
            ' index.
            CType(mvarImageEditor, UITypeEditor).PaintValue _
               (New PaintValueEventArgs(e.Context, _
                CType(mvarImageList, ImageList).Images(iIndex), _
                e.Graphics, _
                e.Bounds))

        End Sub

        ''' <summary>
        ''' The instance must have an ImageList (a SegmentationNode or a StartPageNode). Later
        ''' PaintValue calls reuse this list.
        ''' </summary>
        Public Overrides Function GetEditStyle(ByVal MyContext As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
            ' Keep the node's ImageList.
            mvarImageList = MyContext.Instance.ImageList

            Return CType(mvarImageEditor, UITypeEditor).GetEditStyle(MyContext)
        End Function
    End Class
