' Declares shared members of the control: one function that takes a control and yields a
' ColorSchemaEnum, and a run of parameterless functions that each yield a Drawing.Color. None of
' them has a body, so every call gets the return type's default in Visual Basic: the enum value 0,
' or Color.Empty. None reads or changes control state, so they can be called in any order and as
' often as needed.
Imports Cydalio.Common.Constants

Namespace BIAnalysis.Segmentation

    ''' <summary>
    ''' Members that the colour properties call by obfuscated names and that no file holds. Each is
    ''' declared with the signature its callers need and returns the type's default.
    ''' </summary>
    Partial Public MustInherit Class SegmentationControl

        ''' <summary>
        ''' MyControl is never read, so every control, and Nothing as well, gets the same
        ''' ColorSchemaEnum value 0.
        ''' </summary>
        Private Shared Function SARoYOv7B6o4YlkZv6d(ByVal MyControl As SegmentationControl) As ColorSchemaEnum
        End Function

        ''' <summary>
        ''' This and each colour function below returns Color.Empty: IsEmpty is True and ToArgb()
        ''' gives 0. Because its alpha is 0, a brush or pen made from it paints nothing visible.
        ''' </summary>
        Private Shared Function AQItNAv3hFipCSSV4BR() As Drawing.Color
        End Function
        Private Shared Function AQcyeFvhlx0WqQnlsJi() As Drawing.Color
        End Function
        Private Shared Function ASchwuv9ulQstsdSWxk() As Drawing.Color
        End Function
        Private Shared Function Aqqql5vBML9Nwqvdmji() As Drawing.Color
        End Function
        Private Shared Function DG3ef3vRg7bYpJyCDXo() As Drawing.Color
        End Function
        Private Shared Function Fe0UfZvnPo2AxpkOwse() As Drawing.Color
        End Function
        Private Shared Function FmRivSvWSUTETFGHY1b() As Drawing.Color
        End Function
        Private Shared Function HkiQAKvIRqFWe156yyc() As Drawing.Color
        End Function
        Private Shared Function IJiFrrv2AFovKgO8xI1() As Drawing.Color
        End Function
        Private Shared Function JqdUMfvmV2rwV5PThCK() As Drawing.Color
        End Function
        Private Shared Function KwqdKIvt9GEwAaSr00q() As Drawing.Color
        End Function
        Private Shared Function N4K9t2vPq442unkULgU() As Drawing.Color
        End Function
        Private Shared Function NCccDRvJpmch9vBLdJg() As Drawing.Color
        End Function
        Private Shared Function OPntervYwIcjJNMcWYJ() As Drawing.Color
        End Function
        Private Shared Function PIc9EFvQYXoUwcB0lVC() As Drawing.Color
        End Function
        Private Shared Function WepiAFvFQ490SvLaxtq() As Drawing.Color
        End Function
        Private Shared Function XxTwktvXsdlbxBrkDTh() As Drawing.Color
        End Function
        Private Shared Function a2ACm6vyvNfcoyyPjJo() As Drawing.Color
        End Function
        Private Shared Function cSo8iovN3priCmNZsIS() As Drawing.Color
        End Function
        Private Shared Function dOKif3vA6Nv198jwZZH() As Drawing.Color
        End Function
        Private Shared Function eFiopKYaAGGG60F7DGk() As Drawing.Color
        End Function
        Private Shared Function i6hnfkvigtTtNadsZNv() As Drawing.Color
        End Function
        Private Shared Function iJaFy2vVDm7wUOf4ekH() As Drawing.Color
        End Function
        Private Shared Function ianjn2vTZEFi9x8VCBZ() As Drawing.Color
        End Function
        Private Shared Function kO2I3Uvcu9vRrJEBmyy() As Drawing.Color
        End Function
        Private Shared Function nHtXKcvzjoTBunmtkPJ() As Drawing.Color
        End Function
        Private Shared Function nepcy0vSYxXum2XUvpb() As Drawing.Color
        End Function
        Private Shared Function owuZMJveNAmikA8RsN4() As Drawing.Color
        End Function
        Private Shared Function q3gvwIvgnCFiFgAg54R() As Drawing.Color
        End Function
        Private Shared Function rO2ne7vKd8Z83SEXg4n() As Drawing.Color
        End Function
        Private Shared Function sQAecdv6PEt1AuEdoCL() As Drawing.Color
        End Function
        Private Shared Function tQB0LxvwkC2oYjZkXLZ() As Drawing.Color
        End Function
        Private Shared Function vQfpcZY5DJa5r4yRJGZ() As Drawing.Color
        End Function
        Private Shared Function vmpYWxvfXr534x4aYaW() As Drawing.Color
        End Function
        Private Shared Function xDMDg0vsLm3KHyI4PH9() As Drawing.Color
        End Function
        Private Shared Function yijNqDvMRYGSkhT876D() As Drawing.Color
        End Function
        Private Shared Function yv6iJ2vDwVPZ7t8TbqK() As Drawing.Color
        End Function

    End Class
End Namespace
