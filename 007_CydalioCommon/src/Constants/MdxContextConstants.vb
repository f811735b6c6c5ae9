' Holds the shared literal text and numeric codes for building and reading MDX query strings,
' XML-like markup, parameter markers and cell formatting. The class has no methods or state, only
' compile-time constants. Several of them share a value under different names, such as "/" for
' divide, the forward slash and the math divide, or "FORMAT_STRING" as both a token and a cell
' property. Changing one of these does not change the others.
Namespace Constants

	Public Class MdxContextConstants
		''' <summary>
		''' The row and column names each come in a group of three: the bare name, that name in
		''' square brackets, and that name plus "_EXPRESSION". The three are separate literals, so
		''' editing one value means editing its siblings by hand to keep them matching.
		''' </summary>
		Public Const MDX_SET_TOTAL As String = "MST01F0CC1-6E9F-4256-97D0-0C0D105B010"
		Public Const MDX_SET_ROW As String = "MSR0711B00-B6BD-42EF-8069-144E9162DD0"
		Public Const MDX_SET_ROW_UNIQUE_NAME As String = "[MSR0711B00-B6BD-42EF-8069-144E9162DD0]"
		Public Const MDX_SET_ROW_EXPRESSION As String = "MSR0711B00-B6BD-42EF-8069-144E9162DD0_EXPRESSION"

		Public Const MDX_SET_COLUMN As String = "MSC37C92FA-DFD7-4583-983C-58ECF2891FB"
		Public Const MDX_SET_COLUMN_UNIQUE_NAME As String = "[MSC37C92FA-DFD7-4583-983C-58ECF2891FB]"
		Public Const MDX_SET_COLUMN_EXPRESSION As String = "MSC37C92FA-DFD7-4583-983C-58ECF2891FB_EXPRESSION"

		Public Const MDX_SET_AXIS As String = "MSAEBE085E-E1DB-4F14-9045-57833973821"

		''' <summary>
		''' Sixteen identifiers cover four aggregates (sum, average, max, min) at four positions
		''' (top, bottom, left, right). Each value is the constant's name in PascalCase, for example
		''' INSERT_SUM_TOP is "InsertSumTop".
		''' </summary>
		Public Const INSERT_SUM_TOP As String = "InsertSumTop"
    Public Const INSERT_SUM_BOTTOM As String = "InsertSumBottom"
    Public Const INSERT_SUM_LEFT As String = "InsertSumLeft"
    Public Const INSERT_SUM_RIGHT As String = "InsertSumRight"

    Public Const INSERT_AVERAGE_TOP As String = "InsertAverageTop"
		Public Const INSERT_AVERAGE_BOTTOM As String = "InsertAverageBottom"
		Public Const INSERT_AVERAGE_LEFT As String = "InsertAverageLeft"
		Public Const INSERT_AVERAGE_RIGHT As String = "InsertAverageRight"

		Public Const INSERT_MAX_TOP As String = "InsertMaxTop"
		Public Const INSERT_MAX_BOTTOM As String = "InsertMaxBottom"
		Public Const INSERT_MAX_LEFT As String = "InsertMaxLeft"
		Public Const INSERT_MAX_RIGHT As String = "InsertMaxRight"

		Public Const INSERT_MIN_TOP As String = "InsertMinTop"
		Public Const INSERT_MIN_BOTTOM As String = "InsertMinBottom"
		Public Const INSERT_MIN_LEFT As String = "InsertMinLeft"
		Public Const INSERT_MIN_RIGHT As String = "InsertMinRight"

		Public Const TOKEN_PLUS As String = "+"
		Public Const TOKEN_MINUS As String = "-"
		Public Const TOKEN_DIVIDE As String = "/"
		Public Const TOKEN_MULTIPLY As String = "*"

		''' <summary>
		''' These are the operator tokens padded with one space on each side, so they can be placed
		''' between operands without adding separators.
		''' </summary>
		Public Const PLUS_STRING As String = " + "
		Public Const MINUS_STRING As String = " - "

		''' <summary>
		''' "&lt;" and "&gt;" here have the same values as XML_START_OPEN and XML_START_CLOSE.
		''' XML_END_OPEN is the two-character "&lt;/".
		''' </summary>
		Public Const CHARACTER_LEFT_BRACKET As String = "<"
		Public Const CHARACTER_RIGHT_BRACKET As String = ">"
		Public Const CHARACTER_AMPERSAND As String = "&"
		Public Const CHARACTER_FORWARD_SLASH As String = "/"
		Public Const CHARACTER_BACK_SLASH As String = "\"

		Public Const XML_START_OPEN As String = "<"
		Public Const XML_START_CLOSE As String = ">"
		Public Const XML_END_OPEN As String = "</"
		Public Const XML_END_CLOSE As String = ">"

		''' <summary>
		''' The three parameter kinds are the distinct integers 1 to 3, so a comparison must match
		''' one exactly.
		''' </summary>
		Public Const PARAMETER_OLAP_SYNTAX_ELEMENT As Integer = 1
		Public Const PARAMETER_STANDALONE_STRING As Integer = 2
		Public Const PARAMETER_STANDALONE_NUMBER As Integer = 3

		Public Const AUTO_DISPLAY_COLUMNS_LIMIT As Integer = 10
		Public Const AUTO_DISPLAY_ROWS_LIMIT As Integer = 100

		Public Const DEFAULT_LARGE_LEVEL_TRESHOLD As Integer = 1000
		Public Const DEFAULT_OLAP_CONNECTION_TIMEOUT As Integer = 60
    Public Const DEFAULT_WRITEBACK_TIMEOUT As Integer = 60

    Public Const DEFAULT_HTTP_URL As String = "Msolap.asp"
    ''' <summary>
    ''' 80 and 443 are the standard HTTP and HTTPS ports.
    ''' </summary>
    Public Const DEFAULT_HTTP_PORT As Integer = 80
    Public Const DEFAULT_SSL_PORT As Integer = 443

    Public Const MSMD_SCHEMA_FUNCTIONS_ORIGIN_MSOLAP As Integer = 1
		Public Const MSMD_FUNCTIONS_ORIGIN_UDF As Integer = 2

		Public Const MDSET_SCOPE_GLOBAL As Integer = 1
		Public Const MDSET_SCOPE_SESSION As Integer = 2

		Public Const OLAP_SERVER_FUNCTION_COUNT As Integer = 147

		''' <summary>
		''' The keywords are stored in upper case except where a function name is given in mixed
		''' case, such as "Union". TOKEN_CELL_CALCULATION contains an inner space.
		''' </summary>
		Public Const TOKEN_WITH As String = "WITH"
		Public Const TOKEN_SET As String = "SET"
		Public Const TOKEN_MEMBER As String = "MEMBER"
		Public Const TOKEN_CACHE As String = "CACHE"
		Public Const TOKEN_CELL_CALCULATION As String = "CELL CALCULATION"

		Public Const TOKEN_PROPERTIES As String = "PROPERTIES"

		Public Const TOKEN_SELECT As String = "SELECT"
		Public Const TOKEN_FROM As String = "FROM"
		Public Const TOKEN_WHERE As String = "WHERE"

		''' <summary>
		''' TOKEN_AXIS ends with an open parenthesis, so the axis number and TOKEN_CLOSING_FUNCTION
		''' must follow it. For example, adding "2" and ")" gives "ON AXIS(2)".
		''' </summary>
		Public Const TOKEN_AXIS As String = "ON AXIS("
		Public Const TOKEN_COLUMNS As String = "ON COLUMNS"
		Public Const TOKEN_ROWS As String = "ON ROWS"
		Public Const TOKEN_PAGES As String = "ON PAGES"
		Public Const TOKEN_SECTIONS As String = "ON SECTIONS"
		Public Const TOKEN_CHAPTERS As String = "ON CHAPTERS"
		Public Const TOKEN_SOLVEORDER As String = "SOLVEORDER"
		Public Const TOKEN_FORMAT_STRING As String = "FORMAT_STRING"
		Public Const TOKEN_FORE_COLOR As String = "FORE_COLOR"
		Public Const TOKEN_BACK_COLOR As String = "BACK_COLOR"

		Public Const TOKEN_CELL As String = "CELL"
		Public Const TOKEN_AS As String = "AS"
		Public Const TOKEN_DIMENSION_PROPERTIES As String = "DIMENSION PROPERTIES"
		''' <summary>
		''' Each of these starts with a dot, so it is appended straight after a member or hierarchy
		''' expression with no separator.
		''' </summary>
		Public Const TOKEN_DATAMEMBER As String = ".DATAMEMBER"
		Public Const TOKEN_MEMBERS As String = ".MEMBERS"
		Public Const TOKEN_ALL_MEMBERS As String = ".ALLMEMBERS"
		Public Const TOKEN_CHILDREN As String = ".CHILDREN"
		Public Const TOKEN_NEXT_MEMBER As String = ".NextMember"
		Public Const TOKEN_PREVIOUS_MEMBER As String = ".PrevMember"
		Public Const TOKEN_CURRENT_MEMBER As String = ".CurrentMember"
		Public Const TOKEN_LAST_CHILD As String = ".LastChild"
		Public Const TOKEN_FIRST_CHILD As String = ".FirstChild"
		Public Const TOKEN_LAST_SIBLING As String = ".LastSibling"
		Public Const TOKEN_FIRST_SIBLING As String = ".FirstSibling"
		Public Const TOKEN_EXCEPT As String = "EXCEPT"
		Public Const TOKEN_UNION As String = "Union"
		''' <summary>
		''' Concatenating "[A", "].[" and "B]" gives "[A].[B]". The extended form gives
		''' "[A].&amp;[B]" in the same way.
		''' </summary>
		Public Const TOKEN_MEMBER_SEPARATOR As String = "].["
		Public Const TOKEN_MEMBER_EXTENDED_SEPARATOR As String = "].&["
		Public Const TOKEN_REVERSE_MEMBER_SEPARATOR As String = "[.]"
		Public Const TOKEN_MEMBER_CAPTION As String = "MEMBER_CAPTION"
		Public Const TOKEN_MEMBER_UNIQUE_NAME As String = "MEMBER_UNIQUE_NAME"
		Public Const TOKEN_NON_EMPTY As String = "NON EMPTY"
		Public Const TOKEN_NON_EMPTY_CROSS_JOIN As String = "NonEmptyCrossjoin"
		Public Const TOKEN_HIERARCHIZE As String = "HIERARCHIZE"
		Public Const TOKEN_MEASURES As String = "Measures"
		Public Const TOKEN_MEASURES_LEVEL As String = "MeasuresLevel"
		Public Const TOKEN_MEASURES_LEVEL_IN_BRACKETS As String = "[MeasuresLevel]"
		''' <summary>
		''' This value equals TOKEN_MEASURES_IN_BRACKETS plus "." plus
		''' TOKEN_MEASURES_LEVEL_IN_BRACKETS, written out as one literal.
		''' </summary>
		Public Const TOKEN_MEASURES_COMPLETE_LEVEL_IN_BRACKETS As String = "[Measures].[MeasuresLevel]"
		Public Const TOKEN_MEASURES_IN_BRACKETS As String = "[Measures]"
		Public Const TOKEN_VISUAL_TOTALS As String = "VisualTotals"

		Public Const TOKEN_OPENING_FUNCTION As String = "("
		Public Const TOKEN_CLOSING_FUNCTION As String = ")"

		Public Const TOKEN_OPENING_BRACKET As String = "["
		Public Const TOKEN_CLOSING_BRACKET As String = "]"

		Public Const TOKEN_OPENING_SET As String = "{"
		Public Const TOKEN_CLOSING_SET As String = "}"

		''' <summary>
		''' The tag quotes are the guillemet characters « and », not ASCII quotes.
		''' </summary>
		Public Const TAG_LEFT_QUOTE As String = "«"
		Public Const TAG_RIGHT_QUOTE As String = "»"
		Public Const TOKEN_SPACE As String = " "
		Public Const TOKEN_SINGLE_QUOTE As String = "'"
		Public Const TOKEN_DOUBLE_QUOTE As String = """"
		Public Const TOKEN_RANGE_DELIMITER As String = ":"
		Public Const TOKEN_COMMA_DELIMITER As String = ","
		Public Const TOKEN_POINT_DELIMITER As String = "."

		Public Const TOKEN_MATH_SUM As String = "Sum"
		Public Const TOKEN_MATH_RANK As String = "Rank"
		Public Const TOKEN_MATH_DIVIDE As String = "/"
		Public Const TOKEN_MATH_MULTIPLY As String = "*"

		''' <summary>
		''' The parameter markers "&lt;&lt;" and "&gt;&gt;" contain the single "&lt;" and "&gt;"
		''' used elsewhere, so a search for one angle bracket also finds the parameter markers.
		''' </summary>
		Public Const TOKEN_MDX_DELIMITER As String = "|"
		Public Const TOKEN_PARAMETER_OPENING_SEPARATOR As String = "<<"
		Public Const TOKEN_PARAMETER_CLOSING_SEPARATOR As String = ">>"

		Public Const TOKEN_OPENING_COMMENT As String = "/*"
		Public Const TOKEN_CLOSING_COMMENT As String = "*/"
		Public Const TOKEN_INLINE_COMMENT_C As String = "//"
		Public Const TOKEN_INLINE_COMMENT_SQL As String = "--"
		Public Const TOKEN_CELL_NOT_NUMERIC As String = "#Error#"
		''' <summary>
		''' TOKEN_TAB_TO_SPACE is three spaces.
		''' </summary>
		Public Const TOKEN_TAB_TO_SPACE As String = "   "

		Public Const TOKEN_CASE As String = "CASE"
		Public Const TOKEN_END As String = "END"

		Public Const TOKEN_CELL_PROPERTIES As String = "CELL PROPERTIES"
		Public Const CELL_PROPERTY_VALUE As String = "VALUE"
		Public Const CELL_PROPERTY_FORMATTED_VALUE As String = "FORMATTED_VALUE"
		Public Const CELL_PROPERTY_ORDINAL As String = "CELL_ORDINAL"
		Public Const CELL_PROPERTY_FORMAT_STRING As String = "FORMAT_STRING"
		Public Const CELL_PROPERTY_SOLVE_ORDER As String = "SOLVE_ORDER"
		Public Const CELL_PROPERTY_EVALUATION_LIST As String = "CELL_EVALUATION_LIST"
		Public Const CELL_PROPERTY_NON_EMPTY_BEHAVIOR As String = "NON_EMPTY_BEHAVIOR"
		Public Const CELL_PROPERTY_BACK_COLOR As String = "BACK_COLOR"
		Public Const CELL_PROPERTY_FORE_COLOR As String = "FORE_COLOR"
		Public Const CELL_PROPERTY_FONT_NAME As String = "FONT_NAME"
		Public Const CELL_PROPERTY_FONT_SIZE As String = "FONT_SIZE"
		Public Const CELL_PROPERTY_FONT_FLAGS As String = "FONT_FLAGS"

		''' <summary>
		''' The minimal list starts with "CELL PROPERTIES " and names eight properties. Each
		''' property except the last is followed by a comma and a CRLF. The property names repeat
		''' the CELL_PROPERTY_* values as literals, so renaming one of those constants does not
		''' change this text.
		''' </summary>
		Public Const TOKEN_CELL_PROPERTIES_MIN As String = "CELL PROPERTIES " & vbCrLf & _
																		"VALUE, " & vbCrLf & _
																		"FORMATTED_VALUE, " & vbCrLf & _
																		"FORMAT_STRING, " & vbCrLf & _
																		"BACK_COLOR, " & vbCrLf & _
																		"FORE_COLOR, " & vbCrLf & _
																		"FONT_NAME, " & vbCrLf & _
																		"FONT_SIZE, " & vbCrLf & _
																		"FONT_FLAGS"
		''' <summary>
		''' The full list names twelve properties. It adds CELL_ORDINAL, SOLVE_ORDER,
		''' CELL_EVALUATION_LIST and NON_EMPTY_BEHAVIOR to the eight in the minimal list, using the
		''' same layout.
		''' </summary>
		Public Const TOKEN_CELL_PROPERTIES_ALL As String = "CELL PROPERTIES " & vbCrLf & _
																		"VALUE, " & vbCrLf & _
																		"FORMATTED_VALUE, " & vbCrLf & _
																		"CELL_ORDINAL, " & vbCrLf & _
																		"FORMAT_STRING, " & vbCrLf & _
																		"SOLVE_ORDER, " & vbCrLf & _
																		"CELL_EVALUATION_LIST, " & vbCrLf & _
																		"NON_EMPTY_BEHAVIOR, " & vbCrLf & _
																		"BACK_COLOR, " & vbCrLf & _
																		"FORE_COLOR, " & vbCrLf & _
																		"FONT_NAME, " & vbCrLf & _
																		"FONT_SIZE, " & vbCrLf & _
																		"FONT_FLAGS"
		Public Const DEFAULT_CELL_VALUE As String = ""
		Public Const DEFAULT_CELL_FORMATTED_VALUE As String = ""
		Public Const DEFAULT_CELL_FORMAT_STRING As String = ""
		''' <summary>
		''' The two color defaults are -1. Font size, font flags and solve order default to 0, and a
		''' font-flags value of 0 has none of the MDFF bits below set.
		''' </summary>
		Public Const DEFAULT_CELL_BACK_COLOR As Integer = -1
		Public Const DEFAULT_CELL_FORE_COLOR As Integer = -1
		Public Const DEFAULT_CELL_FONT_NAME As String = ""
		Public Const DEFAULT_CELL_FONT_SIZE As Integer = 0
		Public Const DEFAULT_CELL_FONT_FLAGS As Integer = 0
		Public Const DEFAULT_CELL_SOLVE_ORDER As Integer = 0
		Public Const DEFAULT_CELL_EVALUATION_LIST As String = ""
		Public Const DEFAULT_CELL_NON_EMPTY_BEHAVIOUR As String = ""
		Public Const DEFAULT_CELL_NOTE As String = ""

		''' <summary>
		''' The four flags are distinct powers of two, so they combine with Or and are tested with
		''' And. For example, bold with underline is 1 Or 4 = 5, and 5 And 2 = 0 shows italic is not
		''' set.
		''' </summary>
		Public Const CELL_FONT_FLAGS_MDFF_BOLD As Integer = 1
		Public Const CELL_FONT_FLAGS_MDFF_ITALIC As Integer = 2
		Public Const CELL_FONT_FLAGS_MDFF_UNDERLINE As Integer = 4
		Public Const CELL_FONT_FLAGS_MDFF_STRIKEOUT As Integer = 8

		''' <summary>
		''' The two measure placements are 0 and 1, so a Boolean-style test against 0 separates
		''' them.
		''' </summary>
		Public Const MEASURES_IN_COLUMNS As Integer = 0
		Public Const MEASURES_IN_ROWS As Integer = 1

		''' <summary>
		''' PATH_SEPARATOR is a pipe with a space on each side, unlike the bare TOKEN_MDX_DELIMITER.
		''' Splitting a path on the bare "|" leaves those spaces on the pieces.
		''' </summary>
		Public Const PATH_SEPARATOR As String = " | "

	End Class

End Namespace
