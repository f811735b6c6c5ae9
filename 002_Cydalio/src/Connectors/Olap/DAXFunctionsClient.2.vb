' Builds the "Date and Time Functions" group of server-side function entries that this pivot query
' function client offers. It creates one group that refers back to this client, then builds each
' entry in turn: it fills the entry's name, display name, description, syntax, empty comment and
' example text, and adds it to the group's PivotQueryFunctions list. The group joins
' mvarPivotQueryFunctionGroups only at the end, after all seventeen entries, DATE through
' YEARFRAC, have been added in alphabetical order. Multi-line description and example text is
' joined with "<br>" markers.
Option Strict Off
Option Explicit On

Imports Cydalio.Connectors

Namespace Connectors.Olap
Partial Public Class DAXFunctionsClient
	Implements IPivotQueryFunctionClient
	
	''' <summary>
	''' Takes no input and returns nothing; its only lasting effect is one more group appended to
	''' mvarPivotQueryFunctionGroups. Every entry reuses the same two function variables, so each
	''' block must create a new PivotQueryFunction before setting its fields.
	''' </summary>
	Private Sub ListDateandTimeFunctions()
		
		Dim moPivotQueryFunctionGroup As PivotQueryFunctionGroup
		' The client is passed to the group through the IPivotQueryFunctionClient interface, so
		' the new group is tied to the same instance whose group list will hold it.
		Dim moFunctionGroupClient As IPivotQueryFunctionClient = Me
		Dim moPivotQueryFunction As PivotQueryFunction
		' Holds no independent state; it is set to the current entry just before each line that
		' appends a second or third example or description line.
		Dim moPivotQueryFunctionLastAdded As PivotQueryFunction
		
		' Every entry below is created with FuntionTypeEnum.Server, matching the group's
		' FunctionGroupTypeEnum.Server, so the group holds only server-side entries.
		moPivotQueryFunctionGroup = New PivotQueryFunctionGroup(moFunctionGroupClient,  "Date and Time Functions ", "Date and Time Functions ", "Date and Time Functions", FunctionGroupTypeEnum.Server)

'''*************************************************************************************************************************
'''date & time functions
    '''******************************************************************************************************************
    '''DATE 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    ' Each block follows the same order: create the entry with the group as its owner, set its
    ' fields inside With, then add it to the group's list.
    With moPivotQueryFunction
        .Name = "DATE"
        .DisplayName = "DATE"
        .Description = "Returns the specified date in datetime format."
        ' Parameter placeholders in the syntax text are wrapped in « and » so the display shows
        ' where arguments go.
        .Syntax = "DATE(«year»,«month»,«day»)"
        ' Comment is set to an empty string on every entry here rather than left unset.
        .Comment = ""
        .Example = "=DATE(1800,1,2)"
    End With
    ' The entry is added only after all its fields are filled, so the list never holds a
    ' half-built entry.
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)
		
    '''******************************************************************************************************************
		'''DATEVALUE 
		moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
		With moPivotQueryFunction
			.Name = "DATEVALUE"
			.DisplayName = "DATEVALUE"
			.Description = "Converts a date in the form of text to a date in datetime format."
			.Syntax = "DATEVALUE(date_text)"
            .Comment = ""
            ' In a Visual Basic string a doubled quote stands for one quote, so the stored example
            ' reads =DATEVALUE("8/1/2009").
            .Example = "=DATEVALUE(""8/1/2009"")"
		End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)
		
    '''******************************************************************************************************************
		'''DAY 
		moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
		With moPivotQueryFunction
			.Name = "DAY"
			.DisplayName = "DAY"
			.Description = "Returns the day of the month, a number from 1 to 31."
            .Syntax = "DAY(«date»)"
            .Comment = ""
            ' The first example ends in "<br>" so the next appended formula starts on its own
            ' display line.
            .Example = "=DAY(""3-4-1007"")<br>"
            moPivotQueryFunctionLastAdded = moPivotQueryFunction
            moPivotQueryFunctionLastAdded.Example = moPivotQueryFunctionLastAdded.Example & "=DAY(""March 4 2007"")<br>"
            moPivotQueryFunctionLastAdded = moPivotQueryFunction
            ' Tracing the three assignments, the final Example is =DAY("3-4-1007")<br>=DAY("March
            ' 4 2007")<br>=IF( DAY([SalesDate])=10,"promotion",""), because the four quotes in
            ' """" become the two quotes of an empty text literal; the last formula has no
            ' trailing "<br>".
            moPivotQueryFunctionLastAdded.Example = moPivotQueryFunctionLastAdded.Example & "=IF( DAY([SalesDate])=10,""promotion"","""")"
        End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)
		
    '''******************************************************************************************************************
		'''EDATE 
		moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
		With moPivotQueryFunction
			.Name = "EDATE"
			.DisplayName = "EDATE"
			' "<br>" inside the description splits it into two display lines: what EDATE returns,
			' then a usage note.
			.Description = "Returns the date that is the indicated number of months before or after the start date. <br> Use EDATE to calculate maturity dates or due dates that fall on the same day of the month as the date of issue."
            .Syntax = "EDATE(«start_date», «months»)"
            .Comment = ""
            .Example = "=EDATE([TransactionDate],3)"
        End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)
		
    '''******************************************************************************************************************
		'''EOMONTH 
		moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
		With moPivotQueryFunction
			.Name = "EOMONTH"
			.DisplayName = "EOMONTH"
			.Description = "Returns the date in datetime format of the last day of the month, before or after a specified number of months.<br>Use EOMONTH to calculate maturity dates or due dates that fall on the last day of the month."
            .Syntax = "EOMONTH(«start_date», «months»)"
            .Comment = ""
            ' The example text passes a fractional month count, 1.5, and is stored exactly as
            ' written.
            .Example = "=EOMONTH(""March 3, 2008"",1.5)"
        End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

    '''******************************************************************************************************************
    '''HOUR 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "HOUR"
        .DisplayName = "HOUR"
        .Description = "Returns the hour as a number from 0 (12:00 A.M.) to 23 (11:00 P.M.)."
        .Syntax = "HOUR(«datetime»)"
        .Comment = ""
        ' The first example references a table column and ends in "<br>", and the next line
        ' appends a literal-date example after it.
        .Example = "=HOUR('Orders'[TransactionTime])<br>"
        moPivotQueryFunctionLastAdded = moPivotQueryFunction
        moPivotQueryFunctionLastAdded.Example = moPivotQueryFunctionLastAdded.Example & "=HOUR(""March 3, 2008 3:00 PM"")"
    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)


    '''******************************************************************************************************************
    '''MINUTE 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "MINUTE"
        .DisplayName = "MINUTE"
        .Description = "Returns the minute as a number from 0 to 59, given a date and time value"
        .Syntax = "MINUTE(«datetime»)"
        .Comment = ""
        .Example = "=MINUTE('Orders'[TransactionTime])<br>"
        moPivotQueryFunctionLastAdded = moPivotQueryFunction
        ' The final Example is two formulas on separate display lines:
        ' =MINUTE('Orders'[TransactionTime]) and then =MINUTE("March 23, 2008 1:45 PM").
        moPivotQueryFunctionLastAdded.Example = moPivotQueryFunctionLastAdded.Example & "=MINUTE(""March 23, 2008 1:45 PM"")"
    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

    '''******************************************************************************************************************
    '''MONTH
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "MONTH"
        .DisplayName = "MONTH"
        .Description = "Returns the month as a number from 1 (January) to 12 (December)."
        .Syntax = "MONTH(«datetime»)"
        .Comment = ""
        .Example = "=MONTH(""March 3, 2008 3:45 PM"")<br>"
        moPivotQueryFunctionLastAdded = moPivotQueryFunction
        moPivotQueryFunctionLastAdded.Example = moPivotQueryFunctionLastAdded.Example & "=MONTH(Orders[TransactionDate])"
    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

    '''******************************************************************************************************************
    '''NOW 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "NOW"
        .DisplayName = "NOW"
        ' Unlike the other blocks, this one extends Description rather than Example; the first
        ' part ends in "<br>" so the appended paragraph starts on a new line.
        .Description = "Returns the current date and time in datetime format.<br>"
        moPivotQueryFunctionLastAdded = moPivotQueryFunction
        ' The appended text itself contains two more "<br>" markers, so the full description shows
        ' as four display lines.
        moPivotQueryFunctionLastAdded.Description = moPivotQueryFunctionLastAdded.Description & "The NOW function is useful when you need to display the current date and time <br> on a worksheet or calculate a value based on the current date and time,<br>and have that value updated each time you open the worksheet."
        ' Syntax, Comment and Example are set after the description is finished, and the order of
        ' these assignments within the With block has no effect on the result.
        .Syntax = "NOW()"
        .Comment = ""
        ' The example adds 3.5 to the current date and time and is stored only as text.
        .Example = "=NOW()+3.5"
    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

    '''******************************************************************************************************************
    '''SECOND 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "SECOND"
        .DisplayName = "SECOND"
        .Description = "Returns the seconds of a time value, as a number from 0 to 59."
        .Syntax = "SECOND(«time»)"
        .Comment = ""
        .Example = "=SECOND(""March 3, 2008 12:00:03"")<br>"
        moPivotQueryFunctionLastAdded = moPivotQueryFunction
        ' After the append, the Example holds =SECOND("March 3, 2008
        ' 12:00:03")<br>=SECOND(Orders[TransactionTime]).
        moPivotQueryFunctionLastAdded.Example = moPivotQueryFunctionLastAdded.Example & "=SECOND(Orders[TransactionTime])"
    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

    '''******************************************************************************************************************
    '''TIME 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "TIME"
        .DisplayName = "TIME"
        .Description = "Converts hours, minutes, and seconds given as numbers to a time in datetime format."
        .Syntax = "TIME(hour, minute, second)"
        .Comment = ""
        ' The example uses an hour value of 27 in its first formula and column references in the
        ' second, joined by "<br>".
        .Example = "=TIME(27,0,0)<br>"
        moPivotQueryFunctionLastAdded = moPivotQueryFunction
        moPivotQueryFunctionLastAdded.Example = moPivotQueryFunctionLastAdded.Example & "=TIME([intHours],[intMinutes],[intSeconds])"
    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)


    '''******************************************************************************************************************
    '''TIMEVALUE 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "TIMEVALUE"
        .DisplayName = "TIMEVALUE"
        .Description = "Converts a time in text format to a time in datetime format."
        .Syntax = "TIMEVALUE(time_text)"
        .Comment = ""
        ' Only one example is set here, so no append step follows.
        .Example = "TIMEVALUE(""20:45:30"")"
    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

    '''******************************************************************************************************************
    '''TODAY 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "TODAY"
        .DisplayName = "TODAY"
        .Description = "Returns the current date."
        .Syntax = "TODAY()"
        .Comment = ""
        ' The example nests TODAY inside YEAR and subtracts a constant; it is display text only
        ' and is not evaluated here.
        .Example = "=YEAR(TODAY())-1963"
    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

    '''******************************************************************************************************************
    '''WEEKDAY 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "WEEKDAY"
        .DisplayName = "WEEKDAY"
        ' The description names the default 1 (Sunday) to 7 (Saturday) range, while the syntax
        ' lists the optional return_type argument.
        .Description = "Returns a number from 1 to 7 identifying the day of the week of a date.<br>By default the day ranges from 1 (Sunday) to 7 (Saturday)."
        .Syntax = "WEEKDAY(«date», «return_type»)"
        .Comment = ""
        .Example = "=WEEKDAY([HireDate]+1)"
    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

    '''******************************************************************************************************************
    '''WEEKNUM 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "WEEKNUM"
        .DisplayName = "WEEKNUM"
        .Description = "Returns the week number for the given date and year according to the return_type value.<br>The week number indicates where the week falls numerically within a year."
        .Syntax = "WEEKNUM(«date», «return_type»)"
        .Comment = ""
        ' The first example passes 2 as return_type, and the appended second example omits it.
        .Example = "=WEEKNUM(""Feb 14, 2010"", 2)<br>"
        moPivotQueryFunctionLastAdded = moPivotQueryFunction
        moPivotQueryFunctionLastAdded.Example = moPivotQueryFunctionLastAdded.Example & "=WEEKNUM('Employees'[HireDate])"
    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

    '''******************************************************************************************************************
    '''YEAR 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "YEAR"
        .DisplayName = "YEAR"
        .Description = "Returns the year of a date as a four digit integer in the range 1900-9999."
        .Syntax = "YEAR(«date»)"
        .Comment = ""
        .Example = "=YEAR(""March 2007"")<br>"
        moPivotQueryFunctionLastAdded = moPivotQueryFunction
        ' The final Example is =YEAR("March 2007")<br>=YEAR(TODAY()).
        moPivotQueryFunctionLastAdded.Example = moPivotQueryFunctionLastAdded.Example & "=YEAR(TODAY())"

    End With
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

    '''******************************************************************************************************************
    '''YEARFRAC 
    moPivotQueryFunction = New PivotQueryFunction(moPivotQueryFunctionGroup, FuntionTypeEnum.Server)
    With moPivotQueryFunction
        .Name = "YEARFRAC"
        .DisplayName = "YEARFRAC"
        ' The "<br>" splits the description into a definition line and a usage line.
        .Description = "Calculates the fraction of the year represented by the number of whole days between two dates.<br>Use the YEARFRAC worksheet function to identify the proportion of a whole year's benefits or obligations to assign to a specific term."
        .Syntax = "YEARFRAC(«start_date», «end_date», «basis»)"
        .Comment = ""
        .Example = "=YEARFRAC(Orders[TransactionDate],Orders[ShippingDate])<br>"
        moPivotQueryFunctionLastAdded = moPivotQueryFunction
        ' Both YEARFRAC examples omit the «basis» argument shown in the syntax.
        moPivotQueryFunctionLastAdded.Example = moPivotQueryFunctionLastAdded.Example & "=YEARFRAC(""Jan 1 2007"",""Mar 1 2007"")"

    End With
    ' This adds the last entry, so the group is complete after this line.
    moPivotQueryFunctionGroup.PivotQueryFunctions.Add(moPivotQueryFunction)

             
        ' The group is appended only after every entry has been added, so it is already complete
        ' when it appears in mvarPivotQueryFunctionGroups.
        mvarPivotQueryFunctionGroups.Add(moPivotQueryFunctionGroup)
	End Sub

End Class
End Namespace
