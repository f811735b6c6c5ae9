' Structure of eight Double distribution statistics, copied by value on assignment.
Namespace Math.Statistics
Public Structure DistributionCharacteristicValues
   Public Mean As Double
   Public Median As Double
   ''' <summary>
   ''' Brackets let the keyword Mod serve as a field name.
   ''' </summary>
   Public [Mod] As Double
   Public Variance As Double
   Public Skew As Double
   Public Kurtosis As Double
   Public Quartile1 As Double
   Public Quartile3 As Double
End Structure
End Namespace
