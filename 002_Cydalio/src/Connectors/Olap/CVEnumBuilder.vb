' Turns a text value into a member of one of several enumerations, with one shared function per
' enumeration and no state kept between calls. Each function follows the same path. A null or
' empty input yields a fixed default. Otherwise the names from System.Enum.GetNames are scanned in
' order and compared with the input ignoring case, and the first matching name is handed to
' System.Enum.Parse. Input that matches no name yields the same default as empty input. The
' functions do not depend on one another, so they can be called in any order, and only member
' names are recognised: numeric text or text with surrounding spaces falls through to the default.
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data

Namespace Connectors.Olap
Public Class CVEnumBuilder
    ''' <summary>
    ''' Returns Normal for empty or unrecognised text. A matched value passes through an Integer
    ''' conversion before it is stored in cVal, and converting it back yields the same member.
    ''' </summary>
    Public Shared Function GeCalculatedMemberTypeString(ByVal MyInnerText As String) As CalculatedMemberType
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim cVal As CalculatedMemberType
        Dim bFint As Boolean
        Dim iCtype As CalculatedMemberType
        Dim bFidx As Boolean

        ' Null and empty strings are handled together here, so the loop below never calls ToUpper
        ' on Nothing.
        If String.IsNullOrEmpty(MyInnerText) Then
            Return CalculatedMemberType.Normal
        End If
        ' GetNames returns every declared name, including aliases that share a value, so an alias
        ' in the input is accepted too. Names come back sorted by underlying value, so if two
        ' names differ only by case, the earlier one in that order wins.
        strARR = System.Enum.GetNames(GetType(CalculatedMemberType))
        Index = 0
        bFint = True
        Do While Index < strARR.Length
            strMember = strARR(Index)
            ' Both sides are upper-cased with the current culture before comparing, so "normal",
            ' "NORMAL" and "Normal" all match the member declared as Normal. The current culture's
            ' casing rules decide unusual characters.
            If MyInnerText.ToUpper.Equals(strMember.ToUpper) Then
                ' Parse receives the declared name from strMember rather than the caller's text,
                ' so its casing is exact and the call cannot fail on a bad name. The Object it
                ' returns is converted to the enumeration type implicitly.
                iCtype = System.Enum.Parse(GetType(CalculatedMemberType), strMember)
                cVal = CInt(iCtype)
                bFidx = True
            Else
                bFidx = False
            End If
            If bFidx Then
                Exit Do
            End If
            Index = Index + 1
        Loop
        ' Exit Do leaves Index at the matching position, while a full pass leaves it equal to the
        ' array length, so this comparison acts as the found flag. With three names and no match,
        ' Index ends at 3 and the default branch runs.
        bFint = (Index < strARR.Length)
        If Not bFint Then
            iCtype = CalculatedMemberType.Normal
            cVal = iCtype
        End If
        Return cVal
    End Function
    ''' <summary>
    ''' Returns Option_None for empty or unmatched text. Otherwise it returns the first declared
    ''' name that equals the input when case is ignored.
    ''' </summary>
    Public Shared Function GetMemberOptionString(ByVal MyInnerText As String) As Cydalio.Olap.Data.MemberOption
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim iCtype As Cydalio.Olap.Data.MemberOption
        Dim cVal As Cydalio.Olap.Data.MemberOption
        Dim bFint As Boolean

        If String.IsNullOrEmpty(MyInnerText) Then
            Return Cydalio.Olap.Data.MemberOption.Option_None
        End If
        strARR = System.Enum.GetNames(GetType(Cydalio.Olap.Data.MemberOption))
        Index = 0
        bFint = True
        Do While Index < strARR.Length
            strMember = strARR(Index)
            ' Leaving the loop directly after the match keeps Index pointing at the found name,
            ' and the test after the loop depends on that.
            If MyInnerText.ToUpper.Equals(strMember.ToUpper) Then
                iCtype = System.Enum.Parse(GetType(Cydalio.Olap.Data.MemberOption), strMember)
                cVal = iCtype
                Exit Do
            End If
            Index = Index + 1
        Loop
        ' Input "Option_None" in any casing matches, is parsed, and returns the same value as the
        ' default. The caller therefore cannot tell a match on that name from unrecognised text.
        bFint = (Index < strARR.Length)
        If Not bFint Then
            Return Cydalio.Olap.Data.MemberOption.Option_None
        End If
        Return cVal
    End Function

    ''' <summary>
    ''' Returns ExpressionNone for empty or unmatched text. bFvalu only records whether the current
    ''' name matched, so the loop stops on the first hit.
    ''' </summary>
    Public Shared Function GetCVFunctionConnectorString(ByVal MyInnerText As String) As CVFunctionConnector
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim bFlag As Boolean
        Dim iCtype As CVFunctionConnector
        Dim bFvalu As Boolean
        Dim cVal As CVFunctionConnector

        If String.IsNullOrEmpty(MyInnerText) Then
            Return CVFunctionConnector.ExpressionNone
        End If
        strARR = System.Enum.GetNames(GetType(CVFunctionConnector))
        Index = 0
        bFlag = True
        Do While Index < strARR.Length
            strMember = strARR(Index)
            If (MyInnerText.ToUpper.Equals(strMember.ToUpper)) Then
                iCtype = System.Enum.Parse(GetType(CVFunctionConnector), strMember)
                cVal = iCtype
                bFvalu = True
            Else
                bFvalu = False
            End If
            If bFvalu Then
                Exit Do
            End If
            Index = Index + 1
        Loop
        ' When no name matched, cVal is overwritten with ExpressionNone instead of returning
        ' early, so the single Return below covers both outcomes.
        bFlag = (Index < strARR.Length)
        If Not bFlag Then
            cVal = CVFunctionConnector.ExpressionNone
        End If
        Return cVal
    End Function
    ''' <summary>
    ''' Empty or unmatched text returns the literal 0. It converts to whichever ColorSchemaEnum
    ''' member has the underlying value zero, or to an unnamed zero value if no member has it.
    ''' </summary>
    Public Shared Function GetColorSchemaString(ByVal MyInnerText As String) As Cydalio.Common.Constants.ColorSchemaEnum
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim bFlag As Boolean
        Dim iCtype As Cydalio.Common.Constants.ColorSchemaEnum
        Dim valu As Cydalio.Common.Constants.ColorSchemaEnum

        If String.IsNullOrEmpty(MyInnerText) Then
            Return 0
        End If
        strARR = System.Enum.GetNames(GetType(Cydalio.Common.Constants.ColorSchemaEnum))
        Index = 0
        bFlag = True
        Do While Index < strARR.Length
            strMember = strARR(Index)
            If (MyInnerText.ToUpper.Equals(strMember.ToUpper)) Then
                iCtype = System.Enum.Parse(GetType(Cydalio.Common.Constants.ColorSchemaEnum), strMember)
                valu = iCtype
                Exit Do
            End If
            Index = Index + 1
        Loop
        ' A full pass without a match leaves Index equal to the name count, which routes execution
        ' to the zero return.
        bFlag = (Index < strARR.Length)
        If Not bFlag Then
            Return 0
        End If
        Return valu
    End Function
    ''' <summary>
    ''' Performs the same lookup for LanguageEnum. Empty or unmatched text returns the zero value of
    ''' LanguageEnum, converted implicitly from the literal 0.
    ''' </summary>
    Public Shared Function GetLanguageString(ByVal MyInnerText As String) As Cydalio.Common.Constants.LanguageEnum
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim iCtype As Cydalio.Common.Constants.LanguageEnum
        Dim bFlag As Boolean
        Dim cVal As Cydalio.Common.Constants.LanguageEnum

        If String.IsNullOrEmpty(MyInnerText) Then
            Return 0
        End If
        strARR = System.Enum.GetNames(GetType(Cydalio.Common.Constants.LanguageEnum))
        Index = 0
        bFlag = True
        Do While Index < strARR.Length
            strMember = strARR(Index)
            If MyInnerText.ToUpper.Equals(strMember.ToUpper) Then
                iCtype = System.Enum.Parse(GetType(Cydalio.Common.Constants.LanguageEnum), strMember)
                cVal = iCtype
                Exit Do
            End If
            Index = Index + 1
        Loop
        bFlag = (Index < strARR.Length)
        If Not bFlag Then
            Return 0
        End If
        Return cVal
    End Function

    ''' <summary>
    ''' Returns PEC_None for empty text and for text that matches no PivotExceptionConnector name.
    ''' </summary>
    Public Shared Function GetPivotExceptionConnectorString(ByVal MyInnerText As String) As Cydalio.Olap.Data.PivotExceptionConnector
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim iCtype As Cydalio.Olap.Data.PivotExceptionConnector
        Dim bFlag As Boolean
        Dim cVal As Cydalio.Olap.Data.PivotExceptionConnector

        If String.IsNullOrEmpty(MyInnerText) Then
            Return Cydalio.Olap.Data.PivotExceptionConnector.PEC_None
        End If
        strARR = System.Enum.GetNames(GetType(Cydalio.Olap.Data.PivotExceptionConnector))
        Index = 0
        bFlag = True
        Do While Index < strARR.Length
            strMember = strARR(Index)
            If MyInnerText.ToUpper.Equals(strMember.ToUpper) Then
                iCtype = System.Enum.Parse(GetType(Cydalio.Olap.Data.PivotExceptionConnector), strMember)
                cVal = iCtype
                Exit Do
            End If
            Index = Index + 1
        Loop
        bFlag = (Index < strARR.Length)
        If Not bFlag Then
            Return Cydalio.Olap.Data.PivotExceptionConnector.PEC_None
        End If
        Return cVal
    End Function

    ''' <summary>
    ''' Returns Unlimited both for empty text and for text matching no SearchConditionTypeEnum name.
    ''' A misspelt condition therefore comes back as Unlimited with no error raised.
    ''' </summary>
    Public Shared Function GetSearchConditionString(ByVal MyInnerText As String) As SearchConditionTypeEnum
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim iCtype As SearchConditionTypeEnum
        Dim bFlag As Boolean
        Dim cVal As SearchConditionTypeEnum

        If String.IsNullOrEmpty(MyInnerText) Then
            Return SearchConditionTypeEnum.Unlimited
        End If
        strARR = System.Enum.GetNames(GetType(SearchConditionTypeEnum))
        Index = 0
        bFlag = True
        Do While Index < strARR.Length
            strMember = strARR(Index)
            If MyInnerText.ToUpper.Equals(strMember.ToUpper) Then
                iCtype = System.Enum.Parse(GetType(SearchConditionTypeEnum), strMember)
                cVal = iCtype
                Exit Do
            End If
            Index = Index + 1
        Loop
        bFlag = (Index < strARR.Length)
        If Not bFlag Then
            Return SearchConditionTypeEnum.Unlimited
        End If
        Return cVal
    End Function
    ''' <summary>
    ''' Returns OperatorNone for empty or unmatched text. Otherwise it returns the matching
    ''' SearchOperatorTypeEnum member.
    ''' </summary>
    Public Shared Function GetSearchOperatorString(ByVal MyInnerText As String) As SearchOperatorTypeEnum
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim bFlag As Boolean
        Dim iCtype As SearchOperatorTypeEnum
        Dim cVal As SearchOperatorTypeEnum

        If String.IsNullOrEmpty(MyInnerText) Then
            Return SearchOperatorTypeEnum.OperatorNone
        End If
        strARR = System.Enum.GetNames(GetType(SearchOperatorTypeEnum))
        Index = 0
        bFlag = True
        Do While Index < strARR.Length
            strMember = strARR(Index)
            If MyInnerText.ToUpper.Equals(strMember.ToUpper) Then
                iCtype = System.Enum.Parse(GetType(SearchOperatorTypeEnum), strMember)
                cVal = iCtype
                Exit Do
            End If
            Index = Index + 1
        Loop
        bFlag = (Index < strARR.Length)
        If Not bFlag Then
            Return SearchOperatorTypeEnum.OperatorNone
        End If
        Return cVal
    End Function

    ''' <summary>
    ''' Uses two flags with separate roles. bFlag marks a match inside the loop, and flag records
    ''' after the loop whether any name matched at all.
    ''' </summary>
    Public Shared Function GetCVFunctionOperatorString(ByVal MyInnerText As String) As CVFunctionOperator
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim flag As Boolean
        Dim iCtype As CVFunctionOperator
        Dim cVal As CVFunctionOperator
        Dim bFlag As Boolean

        If String.IsNullOrEmpty(MyInnerText) Then
            Return CVFunctionOperator.OperatorNone
        End If
        strARR = System.Enum.GetNames(GetType(CVFunctionOperator))
        Index = 0
        flag = True
        Do While Index < strARR.Length
            strMember = strARR(Index)
            If MyInnerText.ToUpper.Equals(strMember.ToUpper) Then
                iCtype = System.Enum.Parse(GetType(CVFunctionOperator), strMember)
                cVal = iCtype
                bFlag = True
            Else
                bFlag = False
            End If
            If bFlag Then
                Exit Do
            End If
            Index = Index + 1
        Loop
        ' Unmatched text replaces cVal with OperatorNone. Without this step, cVal would still hold
        ' its initial zero value.
        flag = (Index < strARR.Length)
        If Not flag Then
            cVal = CVFunctionOperator.OperatorNone
        End If
        Return cVal
    End Function

    ''' <summary>
    ''' Returns PP_Single for empty or unmatched text rather than a member named for absence.
    ''' </summary>
    Public Shared Function GetCVParallelPeriodOptionString(ByVal MyInnerText As String) As Cydalio.Olap.Data.ParallelPeriodOption
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim iCtype As Cydalio.Olap.Data.ParallelPeriodOption
        Dim bFlag As Boolean
        Dim cVal As Cydalio.Olap.Data.ParallelPeriodOption

        If String.IsNullOrEmpty(MyInnerText) Then
            Return Cydalio.Olap.Data.ParallelPeriodOption.PP_Single
        End If
        strARR = System.Enum.GetNames(GetType(Cydalio.Olap.Data.ParallelPeriodOption))
        Index = 0
        bFlag = True
        Do While Index < strARR.Length
            strMember = strARR(Index)
            If MyInnerText.ToUpper.Equals(strMember.ToUpper) Then
                iCtype = System.Enum.Parse(GetType(Cydalio.Olap.Data.ParallelPeriodOption), strMember)
                cVal = iCtype
                Exit Do
            End If
            Index = Index + 1
        Loop
        bFlag = (Index < strARR.Length)
        If Not bFlag Then
            Return Cydalio.Olap.Data.ParallelPeriodOption.PP_Single
        End If
        Return cVal
    End Function

    ''' <summary>
    ''' Returns None for empty or unmatched text. Otherwise it returns the
    ''' ParserMemberPropertyDisplayEnum member whose name matches the input ignoring case.
    ''' </summary>
    Public Shared Function GetParserMemberPropertyDisplayString(ByVal MyInnerText As String) As Cydalio.OlapParser.ParserMemberPropertyDisplayEnum
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim bFlag As Boolean
        Dim iCtype As Cydalio.OlapParser.ParserMemberPropertyDisplayEnum
        Dim cVal As Cydalio.OlapParser.ParserMemberPropertyDisplayEnum

        If String.IsNullOrEmpty(MyInnerText) Then
            Return Cydalio.OlapParser.ParserMemberPropertyDisplayEnum.None
        End If
        strARR = System.Enum.GetNames(GetType(Cydalio.OlapParser.ParserMemberPropertyDisplayEnum))
        Index = 0
        bFlag = True
        Do While (Index < strARR.Length)
            strMember = strARR(Index)
            If MyInnerText.ToUpper.Equals(strMember.ToUpper) Then
                iCtype = System.Enum.Parse(GetType(Cydalio.OlapParser.ParserMemberPropertyDisplayEnum), strMember)
                cVal = iCtype
                Exit Do
            End If
            Index = Index + 1
        Loop
        bFlag = (Index < strARR.Length)
        If Not bFlag Then
            Return Cydalio.OlapParser.ParserMemberPropertyDisplayEnum.None
        End If
        Return cVal
    End Function
    ''' <summary>
    ''' Matches against DbType names. For example, "int32" upper-cases to "INT32", equals the
    ''' upper-cased "Int32", and returns DbType.Int32. "varchar" equals no DbType name and returns
    ''' DbType.Object, as does empty text.
    ''' </summary>
    Public Shared Function GetDataTypeDisplayString(ByVal MyInnerText As String) As DbType
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim iCtype As DbType
        Dim bFlag As Boolean
        Dim cVal As DbType

        If String.IsNullOrEmpty(MyInnerText) Then
            Return DbType.Object
        End If
        strARR = System.Enum.GetNames(GetType(DbType))
        Index = 0
        bFlag = True
        Do While (Index < strARR.Length)
            strMember = strARR(Index)
            ' The explicit "= True" comparison behaves exactly like the bare condition used in the
            ' other functions.
            If (MyInnerText.ToUpper.Equals(strMember.ToUpper) = True) Then
                iCtype = System.Enum.Parse(GetType(DbType), strMember)
                cVal = iCtype
                Exit Do
            End If
            Index = (Index + 1)
        Loop
        ' A DbType name found partway through the list stops the loop early, so bFlag is True and
        ' the parsed value is returned below.
        bFlag = (Index < strARR.Length)
        If (bFlag = False) Then
            Return DbType.Object
        End If
        Return cVal
    End Function
    ''' <summary>
    ''' Returns All for empty or unmatched text. Otherwise it returns the FiltersDisplayModeEnum
    ''' member whose name matches the input ignoring case.
    ''' </summary>
    Public Shared Function GetFiltersDisplayModeString(ByVal MyInnerText As String) As FiltersDisplayModeEnum
        Dim strARR() As String
        Dim strMember As String
        Dim Index As Integer
        Dim bFlag As Boolean
        Dim iCtype As FiltersDisplayModeEnum
        Dim cVal As FiltersDisplayModeEnum

        If String.IsNullOrEmpty(MyInnerText) Then
            Return FiltersDisplayModeEnum.All
        End If
        strARR = System.Enum.GetNames(GetType(FiltersDisplayModeEnum))
        Index = 0
        bFlag = True
        Do While (Index < strARR.Length)
            strMember = strARR(Index)
            If (MyInnerText.ToUpper.Equals(strMember.ToUpper) = True) Then
                iCtype = System.Enum.Parse(GetType(FiltersDisplayModeEnum), strMember)
                cVal = iCtype
                Exit Do
            End If
            Index = (Index + 1)
        Loop
        ' As in the other functions, an Index below the name count means the loop ended early on a
        ' match.
        bFlag = (Index < strARR.Length)
        If (bFlag = False) Then
            Return FiltersDisplayModeEnum.All
        End If
        Return cVal
    End Function
End Class
End Namespace
