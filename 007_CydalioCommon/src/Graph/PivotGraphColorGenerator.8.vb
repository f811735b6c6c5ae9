' Turns stored name-value text back into a colour by removing the name and semicolons and reading
' what remains as an integer, either as an OLE colour or as an ARGB value.
Option Strict Off
Option Explicit On

Imports System.Drawing

Namespace Graph
Partial Public Class PivotGraphColorGenerator

  Private Function GetColorFromString(ByVal MyName As String, ByVal MyValue As String) As Color
    Dim BGColorString As String
    Dim HasColorDefined As Boolean
    If String.IsNullOrEmpty(MyValue) Then
      GetColorFromString = Color.Empty
    Else
      BGColorString = MyValue
      ' Replace removes every occurrence of MyName, not only a leading one.
      BGColorString = Replace(BGColorString, MyName, "")
      BGColorString = Replace(BGColorString, ";", "")
      HasColorDefined = Not String.IsNullOrEmpty(BGColorString)
      If HasColorDefined = True Then
        ' FromOle reads the integer as 0x00BBGGRR, so "BG=255;" with MyName "BG=" gives red;
        ' non-numeric text makes CInt throw.
        GetColorFromString = ColorTranslator.FromOle(CInt(BGColorString))
      Else
        GetColorFromString = Color.Empty
      End If
    End If
  End Function

  ''' <summary>
  ''' Reads back a colour that BuildString wrote as its ToArgb number.
  ''' </summary>
  Private Function ExtractValue(ByVal MyName As String, ByVal MyValue As String) As Color
    Return Color.FromArgb(CInt(Replace(Replace(MyValue, MyName, ""), ";", "")))
  End Function

End Class
End Namespace
