Imports System.Drawing
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms

''' <summary>
''' Specialty editor for an image index property,
''' allows user to select from images contained in the ImageList of a CPComponent.
''' </summary>
Friend Class CPComponentIconEditor
   Inherits UITypeEditor

#Region " ATTRIBUTES "

   '-- Holds ImageEditor instance for internal use
   Private imageEditor As System.Drawing.Design.UITypeEditor

   '-- Our image list - we set this in Get... and use it in Paint...
   Dim il

#End Region

   ''' <summary>
   ''' Just need to get our image editor
   ''' </summary>
   Public Sub New()
      MyBase.New()
      ' Borrows the editor registered for Image, so drawing and edit style follow it; GetEditor
      ' returns Nothing when no editor is registered.
      Me.imageEditor = CType(TypeDescriptor.GetEditor(GetType(Image), GetType(System.Drawing.Design.UITypeEditor)), System.Drawing.Design.UITypeEditor)
   End Sub

#Region " METHODS "

   ''' <summary>
   ''' We support only if ImageEditor indicates it does
   ''' </summary>
   ''' <param name="context">Type conversion context</param>
   ''' <returns>Boolean flag</returns>
   Public Overloads Overrides Function GetPaintValueSupported(ByVal context As ITypeDescriptorContext) As Boolean
      ' Painting support mirrors the Image editor, so the grid asks for PaintValue only when that
      ' editor can draw.
      Return Me.imageEditor.GetPaintValueSupported(context)
   End Function

   ''' <summary>
   ''' Draw the selected image
   ''' </summary>
   ''' <param name="e">Paint event arguments</param>
   Public Overrides Sub PaintValue(ByVal e As PaintValueEventArgs)
      ' Use the image list of the component being painted, when the context names one
      If (Not e.Context Is Nothing) AndAlso (TypeOf e.Context.Instance Is CPComponent) Then
         il = CType(e.Context.Instance, CPComponent).ImageList
      End If

      ' Make sure we aren't trying to draw before loading an image list
      If (il Is Nothing) Then
         ' il is assigned from the painted component or in GetEditStyle; without either the
         ' grid shows no image.
         Return
      End If

      ' Nothing to draw from an empty image list
      If (il.Images.Count = 0) Then
         Return
      End If

      ' Only Int32 values are drawn; any other value type leaves the cell blank.
      If (Not imageEditor Is Nothing And TypeOf e.Value Is Int32) Then

         ' Get index of item to be drawn
         Dim index As Integer = CType(e.Value, Integer)

         ' Enforce legal index (to handle bogus values we wind up with sometimes, and some
         ' don't know how to set it -then no icon is chosen, of course.)
         ' In that case we'll draw a blank icon
         If (index >= 0 And index <= il.Images.Count - 1) Then

            ' Draw the image
            imageEditor.PaintValue(New PaintValueEventArgs(CType(e.Context, ITypeDescriptorContext), il.Images(index), e.Graphics, e.Bounds))

         End If

      End If
   End Sub

   ''' <summary>
   ''' Get style - drop-down/modal
   ''' </summary>
   ''' <param name="context">Context from user</param>
   ''' <returns>Style</returns>
   Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle

      '-- First, load our image list for later use
      If (Not context Is Nothing) AndAlso (TypeOf context.Instance Is CPComponent) Then
         il = CType(context.Instance, CPComponent).ImageList
      End If

      ' Return however the ImageEditor wants
      Return imageEditor.GetEditStyle(context)

   End Function

#End Region

End Class
