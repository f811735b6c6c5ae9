' Names fourteen balance values; with no explicit values, members number 0 to 13 in order.
Namespace Math.Statistics
Public Enum BalanceValueTypeEnum
   Mean
   Median
   Average_68_LOW
   Average_68_HIGH
   Average_95_LOW
   Average_95_HIGH
   StdDev_1_LOW
   StdDev_1_HIGH
   StdDev_3_LOW
   StdDev_3_HIGH
   Max_20
   Max_40
   Max_60
   Max_80
End Enum
End Namespace
