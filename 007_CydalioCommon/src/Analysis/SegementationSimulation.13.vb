' Normalizes delimited text, maps strings to two enums, and holds a segmentation simulation's
' settings and result counts. The private normalizer turns each pipe into a line break and each
' tab into three spaces. It then repeatedly collapses blank lines and strips spaces that start a
' line, trimming after each pass. The two shared lookups match a name against the enum's member
' names without regard to case, and fall back to a fixed default member so callers always get a
' value. Clear hands all its work to Reset.
Imports Cydalio.Common.Constants.KeywordsConstants


Namespace Analysis
    ''' <summary>
    ''' This class is a data model class for segmentation past simulation result
    ''' </summary>
    Partial Public Class SegementationSimulation

#Region "Remove MDX Delimeters"

        ''' <summary>
        ''' Remove MDX Delimeters
        ''' </summary>
        ''' <param name="MyInputString"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function RemoveMdxDelimiters(ByVal MyInputString As String) As String
            ' Result starts empty so the Finally block has a defined value to return even before
            ' the input is copied into it.
            Dim Result As String = String.Empty
            Dim iPos As Integer
            Try
                Result = MyInputString
                ' An empty input skips all processing and comes back unchanged as an empty string.
                If Result.Length > 0 Then
                    Result = Replace(Result, Chr(124), vbCrLf)
                    Result = Replace(Result, Chr(9), "   ")
                    Result = Result.Trim
                    ' Replace handles all matches in one pass, but a run of three or more line
                    ' breaks leaves new pairs behind, so this loops until none remain; for example
                    ' "x||y" becomes "x" CRLF CRLF "y" and then "x" CRLF "y".
                    While True
                        iPos = InStr(1, Result, vbCrLf & vbCrLf, CompareMethod.Text)
                        If iPos > 0 Then
                            Result = Replace(Result, vbCrLf & vbCrLf, vbCrLf)
                            Result = Result.Trim
                        Else
                            Exit While
                        End If
                    End While
                    ' The same repeat-until-gone pattern removes every space that begins a line,
                    ' one space per line per pass, so "a| b" becomes "a" CRLF "b" and a line that
                    ' began with a tab loses all three of its spaces.
                    While True
                        iPos = InStr(1, Result, vbCrLf & " ", CompareMethod.Text)
                        If iPos > 0 Then
                            Result = Replace(Result, vbCrLf & " ", vbCrLf)
                            Result = Result.Trim
                        Else
                            Exit While
                        End If
                    End While
                    If Left(Result, vbCrLf.Length) = vbCrLf Then Result = Mid(Result, vbCrLf.Length + 1)
                    If Right(Result, vbCrLf.Length) = vbCrLf Then Result = Mid(Result, 1, Result.Length - vbCrLf.Length)
                End If
                Return Result
            Catch ex As Exception
            Finally
                ' If any step throws, the exception is swallowed and this assignment makes the
                ' function return Result as far as it got, which is Nothing when the input was
                ' Nothing.
                RemoveMdxDelimiters = Result
            End Try
        End Function

#End Region

#Region "GetSegmentationEnumString"

        ''' <summary>
        ''' Returns the member whose name equals the input ignoring case, so "simple" gives Simple;
        ''' Nothing, empty or unmatched text also gives Simple, so a miss cannot be told apart from
        ''' a real match.
        ''' </summary>
        Public Shared Function GetSegmentationEnumString(ByVal MyInnerText As String) As SegmentationEnum
            Dim IsOK As Boolean

            IsOK = Not String.IsNullOrEmpty(MyInnerText)
            If IsOK Then
                Dim MyArray() As String = [Enum].GetNames(GetType(SegmentationEnum))
                For Each MyEnumString As String In MyArray
                    ' Both sides are upper-cased so the test ignores case, and the first matching
                    ' name is parsed back into its enum value.
                    IsOK = (MyInnerText.ToUpper.Equals(MyEnumString.ToUpper))
                    If IsOK Then
                        Return CType([Enum].Parse(GetType(SegmentationEnum), MyEnumString), SegmentationEnum)
                    End If
                Next
            End If

            Return SegmentationEnum.Simple
        End Function

#End Region

#Region "GetSimulationeEnumString"
        ''' <summary>
        ''' Works like GetSegmentationEnumString but for SimulationeEnum: "simulation_abc" maps to
        ''' Simulation_ABC, which is also what Nothing, empty or unmatched text returns.
        ''' </summary>
        Public Shared Function GetSimulationeEnumString(ByVal MyInnerText As String) As SimulationeEnum
            Dim IsOK As Boolean

            IsOK = Not String.IsNullOrEmpty(MyInnerText)
            If IsOK Then
                Dim MyArray() As String = [Enum].GetNames(GetType(SimulationeEnum))
                For Each MyEnumString As String In MyArray
                    IsOK = (MyInnerText.ToUpper.Equals(MyEnumString.ToUpper))
                    If IsOK Then
                        Return CType([Enum].Parse(GetType(SimulationeEnum), MyEnumString), SimulationeEnum)
                    End If
                Next
            End If

            Return SimulationeEnum.Simulation_ABC
        End Function
#End Region
#Region "Simulation settings"
        ' The settings a segmentation copies from one simulation to another (Clone, Init, SetSimulation).
        Public Property Name As String
        Public Property Description As String
        Public Property TotalEarnings As Double
        Public Property SegmentCount As Integer
        Public Property CapPercentage As Double
        Public Property ConfidenceLevel As Double
        Public Property SegReportTop As Integer
        Public Property ReconstituteR2 As Double
        Public Property BootstrapR2Lift As Double
        Public Property TargetLevel As Integer
        Public Property Flatout As Double
        Public Property ValueDeterminent As Integer
        Public Property CapMethod As Integer
        Public Property HighPercentage As Double
        Public Property TotalBudget As Double
        Public Property LowPercentage As Double
        Public Property Minimum As Double
        Public Property ReportFormat As Integer
        Public Property Maximum As Double
        Public Property Increment As Double
        Public Property Iterations As Integer
        Public Property SampleSize As Integer
        Public Property RandomSeed As Integer
        Public Property CountTotalFound As Integer
        Public Property ID As Integer
        Public Property PercentageSensitivity As Double
        Public Property AddedTargets As Integer
        Public Property CountNotTarget As Integer
        Public Property CountNotFound As Integer
        Public Property CountTarget As Integer
        Public Property FalsePositive As Integer
        Public Property FoundSensitivity As Double
        Public Property FoundSensitivityavg As Double
        Public Property CountExpectedTarget As Integer
        Public Property Sensitivity As Double
        Public Property TopPercentTarget As Double
        Public Property FoundTarget As Integer
        Public Property TotalTargets As Integer
        Public Property WarningFound As Integer
        Public Property FailFound As Integer
        Public Property NormalFound As Integer
        Public Property CountFound As Integer
        Public Property CountNotExpectedTarget As Integer
        Public Property SensitivityEnum As Integer

        ''' <summary>
        ''' Clearing is delegated entirely to Reset, so whatever Reset restores is exactly what
        ''' Clear restores.
        ''' </summary>
        Public Sub Clear()
            Reset()
        End Sub
#End Region
    End Class

End Namespace
