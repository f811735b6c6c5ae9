' Works out what share of a running total each of ten segment values, A through J, holds, both as
' a fraction and as a percent string, and clears every segment figure and total at once. Each
' PercentageX getter divides its segment value by RunningSum, so RunningSum has to be set through
' its setter before the shares mean anything. Each FormatedPercentageX getter only scales its
' fraction by 100 and formats it. Reset zeroes every segment value, number and contribution, plus
' RunningSum and ParentSum, so the instance can be filled again.
Option Strict Off
Option Explicit On


Imports System.DirectoryServices
Imports System.Management
Imports Cydalio.Common.Utils
Namespace Analysis
Partial Public Class SegementationSimulation

#Region "Instance Variables"

#End Region

#Region "Properties"
    ''' <summary>
    ''' RunningSum is the denominator for every PercentageX getter, and a value of zero or below
    ''' makes all of them return 0.
    ''' </summary>
    Public Property RunningSum() As Double
        Get
            RunningSum = mvarRunningSum
        End Get
        Set(ByVal Value As Double)
            mvarRunningSum = Value
        End Set
    End Property

    ''' <summary>
    ''' Percentage is fixed at 1, so FormatedPercentage always formats 100 with two decimals,
    ''' whatever the segment values are.
    ''' </summary>
    Public ReadOnly Property Percentage() As Double
        Get
            Percentage = 1
        End Get
    End Property

    Public ReadOnly Property FormatedPercentage() As String
        Get
            ' FormatNumber is called with two decimals, a leading zero, negatives shown with a
            ' minus sign rather than parentheses, and digit grouping. For example, a fraction of
            ' 0.1234 becomes 12.34 and then "12.34%", and grouping only shows above 1000 percent.
            FormatedPercentage = FormatNumber(Percentage * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property PercentageA() As Double
        Get
            ' Both operands must be positive, which prevents a divide by zero and turns a negative
            ' segment value into 0 rather than a negative share. For example, a segment value of
            ' 25 with a RunningSum of 200 gives 0.125. A value larger than the sum gives a share
            ' above 1.
            If mvarSegmentValue_A > 0 AndAlso mvarRunningSum > 0 Then
                PercentageA = mvarSegmentValue_A / mvarRunningSum
            Else
                PercentageA = 0
            End If
        End Get
    End Property

    Public ReadOnly Property FormatedPercentageA() As String
        Get
            ' With PercentageA at 0.125 this returns "12.50%", and with the zero fallback it
            ' returns "0.00%".
            FormatedPercentageA = FormatNumber(PercentageA * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property PercentageB() As Double
        Get
            ' Uses the same positive-only rule as segment A, so a zero or negative value or sum
            ' gives 0.
            If mvarSegmentValue_B > 0 AndAlso mvarRunningSum > 0 Then
                PercentageB = mvarSegmentValue_B / mvarRunningSum
            Else
                PercentageB = 0
            End If
        End Get
    End Property

    Public ReadOnly Property FormatedPercentageB() As String
        Get
            FormatedPercentageB = FormatNumber(PercentageB * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property PercentageC() As Double
        Get
            ' Uses the same positive-only rule as segment A, applied to segment C.
            If mvarSegmentValue_C > 0 AndAlso mvarRunningSum > 0 Then
                PercentageC = mvarSegmentValue_C / mvarRunningSum
            Else
                PercentageC = 0
            End If
        End Get
    End Property

    Public ReadOnly Property FormatedPercentageC() As String
        Get
            FormatedPercentageC = FormatNumber(PercentageC * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property PercentageD() As Double
        Get
            ' Uses the same positive-only rule as segment A, applied to segment D.
            If mvarSegmentValue_D > 0 AndAlso mvarRunningSum > 0 Then
                PercentageD = mvarSegmentValue_D / mvarRunningSum
            Else
                PercentageD = 0
            End If
        End Get
    End Property

    Public ReadOnly Property FormatedPercentageD() As String
        Get
            FormatedPercentageD = FormatNumber(PercentageD * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property PercentageE() As Double
        Get
            ' Uses the same positive-only rule as segment A, applied to segment E.
            If mvarSegmentValue_E > 0 AndAlso mvarRunningSum > 0 Then
                PercentageE = mvarSegmentValue_E / mvarRunningSum
            Else
                PercentageE = 0
            End If
        End Get
    End Property

    Public ReadOnly Property FormatedPercentageE() As String
        Get
            FormatedPercentageE = FormatNumber(PercentageE * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property PercentageF() As Double
        Get
            ' Uses the same positive-only rule as segment A, applied to segment F.
            If mvarSegmentValue_F > 0 AndAlso mvarRunningSum > 0 Then
                PercentageF = mvarSegmentValue_F / mvarRunningSum
            Else
                PercentageF = 0
            End If
        End Get
    End Property

    Public ReadOnly Property FormatedPercentageF() As String
        Get
            FormatedPercentageF = FormatNumber(PercentageF * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property PercentageG() As Double
        Get
            ' Uses the same positive-only rule as segment A, applied to segment G.
            If mvarSegmentValue_G > 0 AndAlso mvarRunningSum > 0 Then
                PercentageG = mvarSegmentValue_G / mvarRunningSum
            Else
                PercentageG = 0
            End If
        End Get
    End Property

    Public ReadOnly Property FormatedPercentageG() As String
        Get
            FormatedPercentageG = FormatNumber(PercentageG * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property PercentageH() As Double
        Get
            ' Uses the same positive-only rule as segment A, applied to segment H.
            If mvarSegmentValue_H > 0 AndAlso mvarRunningSum > 0 Then
                PercentageH = mvarSegmentValue_H / mvarRunningSum
            Else
                PercentageH = 0
            End If
        End Get
    End Property

    Public ReadOnly Property FormatedPercentageH() As String
        Get
            FormatedPercentageH = FormatNumber(PercentageH * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property PercentageI() As Double
        Get
            ' Uses the same positive-only rule as segment A, applied to segment I.
            If mvarSegmentValue_I > 0 AndAlso mvarRunningSum > 0 Then
                PercentageI = mvarSegmentValue_I / mvarRunningSum
            Else
                PercentageI = 0
            End If
        End Get
    End Property

    Public ReadOnly Property FormatedPercentageI() As String
        Get
            FormatedPercentageI = FormatNumber(PercentageI * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property PercentageJ() As Double
        Get
            ' Uses the same positive-only rule as segment A, applied to segment J.
            If mvarSegmentValue_J > 0 AndAlso mvarRunningSum > 0 Then
                PercentageJ = mvarSegmentValue_J / mvarRunningSum
            Else
                PercentageJ = 0
            End If
        End Get
    End Property

    Public ReadOnly Property FormatedPercentageJ() As String
        Get
            ' Uses the same format as the other segments, so the ten strings line up with two
            ' decimals each.
            FormatedPercentageJ = FormatNumber(PercentageJ * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Sets the value, number and contribution of all ten segments to zero, along with both totals.
    ''' The assignments do not depend on one another, so their order does not matter.
    ''' </summary>
    Public Sub Reset()
        mvarSegmentValue_H = 0
        mvarSegmentContribution_E = 0
        mvarSegmentValue_D = 0
        mvarSegmentNumber_I = 0
        mvarSegmentValue_J = 0
        mvarSegmentNumber_H = 0
        mvarSegmentContribution_A = 0
        mvarSegmentValue_A = 0
        mvarSegmentContribution_J = 0
        mvarSegmentValue_F = 0
        mvarSegmentValue_E = 0
        mvarSegmentContribution_B = 0
        mvarSegmentNumber_E = 0
        mvarSegmentValue_G = 0
        mvarSegmentValue_C = 0
        mvarSegmentNumber_A = 0
        mvarSegmentContribution_H = 0
        mvarSegmentValue_B = 0
        mvarSegmentNumber_F = 0
        mvarSegmentContribution_I = 0
        mvarSegmentValue_I = 0
        mvarSegmentContribution_F = 0
        mvarSegmentContribution_G = 0
        ' Once RunningSum is cleared, every PercentageX getter returns 0 and every
        ' FormatedPercentageX getter returns "0.00%" until a new sum is assigned.
        mvarRunningSum = 0
        mvarSegmentContribution_D = 0
        mvarSegmentContribution_C = 0
        mvarSegmentNumber_B = 0
        mvarSegmentNumber_G = 0
        ' ParentSum is cleared here too, although none of the properties in this part of the class
        ' read it.
        mvarParentSum = 0
        mvarSegmentNumber_C = 0
        mvarSegmentNumber_D = 0
        mvarSegmentNumber_J = 0
    End Sub
End Class
End Namespace
