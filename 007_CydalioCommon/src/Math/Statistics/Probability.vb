' Counts combinations and permutations as ratios of factorials, with both public functions getting
' every factorial from the Friend helper below, so results come back as Double.
Namespace Math.Statistics
    Public Class Probability

        Public Shared Function Combination(ByVal FromN As Long, ByVal SelectR As Long) As Double
            ' Example: Combination(5, 2) = 120 / (2 * 6) = 10, returned as a Double.
            Return (Factorial(FromN) / (Factorial(SelectR) * Factorial(FromN - SelectR)))
        End Function

        Public Shared Function Permutation(ByVal FromN As Long, ByVal SelectR As Long) As Double
            ' Example: Permutation(5, 2) = 120 / 6 = 20.
            Return (Factorial(FromN) / Factorial(FromN - SelectR))
        End Function

        ''' <summary>
        ''' Both public functions rely on this single helper, which hands its Long input to
        ''' Standard.Factorial170.
        ''' </summary>
        Friend Shared Function Factorial(ByVal InputValue As Long) As Double
            Return Standard.Factorial170(InputValue)
        End Function

    End Class
End Namespace
