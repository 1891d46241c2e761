' Shared helpers convert values between application types and the SQL text or reader fields the
' application works with. Outgoing values become SQL literal fragments: strings are trimmed,
' upper-cased by default and have their apostrophes doubled, dates and times are quoted in fixed
' year-month-day and 24-hour formats, and -1, MinValue or blank input becomes the unquoted word
' null. Incoming reader fields and raw objects are mapped from DBNull to 0, -1, MinValue, an empty
' string or white, depending on the helper and its optional flag, so the -1 and MinValue markers
' can round-trip back to null. The blob helpers share one ASCII encoder. Shared, settable
' properties hold base SELECT ... WHERE prefixes that callers extend with conditions.
Imports System.Data
Imports System.Text
Imports System.IO
Imports System.Globalization

Public Class DBFunction
    Public Const MIN_DB_VERSION As Integer = 100

    '/* Return a datetime value corresponding to the merging of the date from dt
    '   and the time from tm.
    '*/
    Public Shared Function CombineDateTime(ByVal dt As DateTime, ByVal tm As DateTime) As DateTime

        ' Only whole seconds are kept. The milliseconds of tm and the time part of dt are dropped,
        ' and the result's Kind is Unspecified.
        Return New DateTime(dt.Year, dt.Month, dt.Day, tm.Hour, tm.Minute, tm.Second)

    End Function
    ' ==================================================================================
    ' Utility function which restores the characters replaced for storage
    Public Shared Function HICToString(ByVal strInput As Object) As String
        If IsDBNull(strInput) Then
            Return ""
        End If

        If strInput = "" OrElse strInput Is Nothing Then
            Return ""
        End If

        ' The replacements run in order on the late-bound value and turn the four storage marker
        ' characters back into an apostrophe, a semicolon, a carriage return and a line feed.
        strInput = strInput.Replace(Chr(255), "'"c)
        strInput = strInput.Replace(Chr(254), ";"c)
        strInput = strInput.Replace(Chr(253), vbCr)
        strInput = strInput.Replace(Chr(252), vbLf)
        Return strInput
    End Function

    ''' <summary>
    ''' The flag combination is stored as its integer text. For example, Bold Or Italic (1 Or 2) is
    ''' written as 3.
    ''' </summary>
    Public Shared Function FontStyleToDB(ByVal fs As Drawing.FontStyle) As String

        Return IntToDB(fs)

    End Function
    ''' <summary>
    ''' Rebuilds the flags greedily: it scans the enum values from highest to lowest, ORs in each
    ''' one that is not larger than the remaining integer, and subtracts it. For 5, Strikeout (8) is
    ''' skipped, Underline (4) leaves 1, Italic (2) is skipped and Bold (1) leaves 0, giving Bold Or
    ''' Underline. A null column reads as -1 through DBToInt, which no value fits, so the result
    ''' stays Regular.
    ''' </summary>
    Public Shared Function DBToFontStyle(ByVal fs As Object) As Drawing.FontStyle

        Dim i As Integer = DBToInt(fs)
        Dim res As FontStyle

        Dim values As Integer() = CType(System.Enum.GetValues(GetType(FontStyle)), Integer())
        For idx As Integer = values.Length - 1 To 0 Step -1
            Dim fontStyleVal As Integer = values(idx)
            If fontStyleVal <= i Then
                res = res Or CType(fontStyleVal, FontStyle)
                i = i - fontStyleVal
            End If
        Next

        Return res

    End Function

    ' replace null integers with the appropriate word
    Public Shared Function IntToDB(ByVal i As Integer) As String
        If i = -1 Then
            Return "null"
        End If

        Return i & ""
    End Function
    Public Shared Function LngToDB(ByVal i As Long) As String
        If i = -1 Then
            Return "null"
        End If

        Return i & ""
    End Function

    ' replace null values with the appropriate word
    Public Shared Function SngToDB(ByVal i As Decimal) As String
        If i = -1 Then
            Return "null"
        End If

        ' The & conversion formats the number with the current thread culture, so the decimal
        ' separator follows that culture.
        Return i & ""
    End Function

    ' replace null Numbers with the appropriate word
    Public Shared Function NumToDB(ByVal i As Double) As String
        If i = -1 Then
            Return "null"
        End If

        Return i & ""
    End Function

    ' replace null decimals with the appropriate word
    Public Shared Function DecimalToDB(ByVal i As Decimal) As String
        If i = -1 Then
            Return "null"
        End If

        Return i & ""
    End Function


    ''' <summary>
    ''' DBNull maps to the -1 marker, or to 0 when zero is True. Otherwise the field is converted
    ''' implicitly to Integer, and a non-numeric field throws to the caller.
    ''' </summary>
    Public Shared Function DBToInt(ByVal reader As IDataReader, ByVal itemName As String, Optional ByVal zero As Boolean = False) As Integer
        If IsDBNull(reader.Item(itemName)) Then
            If zero Then
                Return 0
            Else
                Return -1
            End If
        Else
            Return reader.Item(itemName)
        End If
    End Function

    ''' <summary>
    ''' Unlike the reader overloads, this one swallows conversion failures and returns 0, and empty
    ''' text also returns 0. Nothing throws on ToString and so also ends as 0. CInt rounds halves to
    ''' even, so "2.5" gives 2.
    ''' </summary>
    Public Shared Function DBToInt(ByVal obj As Object, Optional ByVal zero As Boolean = False) As Integer
        Try
            If IsDBNull(obj) Then
                If zero Then
                    Return 0
                Else
                    Return -1
                End If
            ElseIf obj.ToString() = "" Then
                Return 0
            End If

            Return CInt(obj)
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Shared Function DBToLong(ByVal reader As IDataReader, ByVal itemName As String, Optional ByVal zero As Boolean = False) As Long
        If IsDBNull(reader.Item(itemName)) Then
            If zero Then
                Return 0
            Else
                Return -1
            End If
        Else
            Return reader.Item(itemName)
        End If
    End Function

    ''' <summary>
    ''' There is no empty-text check here, but CLng throws on blank or unparsable text, and the
    ''' catch turns that into 0.
    ''' </summary>
    Public Shared Function DBToLong(ByVal obj As Object, Optional ByVal zero As Boolean = False) As Long
        Try
            If IsDBNull(obj) Then
                If zero Then
                    Return 0
                Else
                    Return -1
                End If
            End If

            Return CLng(obj)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ' Retrieve zero or null enums as zero.
    Public Shared Function DBToIntForEnums(ByVal reader As IDataReader, ByVal itemName As String) As Integer
        If IsDBNull(reader.Item(itemName)) Then
            Return 0
        Else
            Return reader.Item(itemName)
        End If
    End Function

    ''' <summary>
    ''' IIf evaluates both branches and returns Object, so the Single 0 or -1 is converted to
    ''' Decimal on return. The -1 marker is what SngToDB writes back as null.
    ''' </summary>
    Public Shared Function DBToSng(ByVal reader As IDataReader, ByVal itemName As String, Optional ByVal retZero As Boolean = False) As Decimal
        If IsDBNull(reader.Item(itemName)) Then
            Return IIf(retZero, 0.0F, -1.0F)
        Else
            Return reader.Item(itemName)
        End If
    End Function

    ''' <summary>
    ''' Non-null items are converted implicitly to Decimal. Nothing is not DBNull, so it converts to
    ''' 0.
    ''' </summary>
    Public Shared Function DBToSng(ByVal item As Object, Optional ByVal retZero As Boolean = False) As Decimal
        If IsDBNull(item) Then
            Return IIf(retZero, 0.0F, -1.0F)
        Else
            Return item
        End If
    End Function

    Public Shared Function DBToSng(ByVal reader As IDataReader, ByVal itemIndex As Integer, Optional ByVal retZero As Boolean = False) As Decimal
        If IsDBNull(reader.Item(itemIndex)) Then
            Return IIf(retZero, 0.0F, -1.0F)
        Else
            Return reader.Item(itemIndex)
        End If
    End Function

    ' Converts from database numeric to visual basic decimal type.
    ' Takes default value for NULL values.
    Public Shared Function DBToDecimal(ByVal reader As IDataReader, ByVal itemName As String, Optional ByVal retZero As Boolean = True) As Decimal
        If IsDBNull(reader.Item(itemName)) Then
            Return IIf(retZero, 0D, -1D)
        Else
            Return reader.Item(itemName)
        End If
    End Function

    ' Converts from database numeric to visual basic decimal type.
    ' Takes default value for NULL values.
    Public Shared Function DBToDecimal(ByVal item As Object, Optional ByVal retZero As Boolean = True) As Decimal
        If IsDBNull(item) Then
            Return IIf(retZero, 0D, -1D)
        Else
            Return item
        End If
    End Function

    ' Converts from database numeric to visual basic decimal type.
    ' Takes default value for NULL values.
    Public Shared Function DBToDecimal(ByVal reader As IDataReader, ByVal itemIndex As Integer, Optional ByVal retZero As Boolean = True) As Decimal
        If IsDBNull(reader.Item(itemIndex)) Then
            Return IIf(retZero, 0D, -1D)
        Else
            Return reader.Item(itemIndex)
        End If
    End Function

    ''' <summary>
    ''' Val reads the leading numeric part of the text and stops at the first character it cannot
    ''' use, always with a period as the decimal separator. So "12.5kg" gives 12.5 and "abc" gives
    ''' 0.
    ''' </summary>
    Public Shared Function DBToNum(ByVal input As Object) As Double
        If IsDBNull(input) Then
            Return 0.0
        Else
            Return Val(input)
        End If
    End Function

    Public Shared Function DBToInt(ByVal reader As IDataReader, ByVal itemIndex As Integer, Optional ByVal zero As Boolean = False) As Integer
        If IsDBNull(reader.Item(itemIndex)) Then
            If zero Then
                Return 0
            Else
                Return -1
            End If
        Else
            Return reader.Item(itemIndex)
        End If
    End Function

    ' 'None' is the default for the DB column.
    Public Shared Function NoneToDB(ByVal str As String) As String
        ' The comparison ignores case, so "none" and "NONE" also become Nothing.
        If StrComp(str, "None", CompareMethod.Text) = 0 Then
            Return Nothing
        Else
            Return str
        End If
    End Function
    ''' <summary>
    ''' Only Nothing is mapped, and it becomes upper-case "NONE". An empty string passes through
    ''' unchanged.
    ''' </summary>
    Public Shared Function DBToNone(ByVal str As String) As String
        If str Is Nothing Then
            Return "NONE"
        Else
            Return str
        End If
    End Function

    ''' <summary>
    ''' DBToDate already catches its own failures, so this returns its result unchanged and does no
    ''' time-only parsing.
    ''' </summary>
    Public Shared Function DBToTime(ByVal str As Object) As DateTime
        Try
            Return DBToDate(str)
        Catch ex As Exception
            Return DateTime.MinValue
        End Try
    End Function


    ''' <summary>
    ''' DateTime values pass through. Other values are parsed with DateTime.Parse under the current
    ''' culture. DBNull, blank text and unparsable text all give MinValue, the sentinel that
    ''' DateToDB writes as null.
    ''' </summary>
    Public Shared Function DBToDate(ByVal str As Object) As DateTime
        Try
            If Not IsDBNull(str) AndAlso Not IsBlank(str) Then
                If TypeOf str Is DateTime Then
                    Return CDate(str)
                Else
                    Return DateTime.Parse(str)
                End If
            Else
                Return DateTime.MinValue
            End If
        Catch ex As Exception
            Return DateTime.MinValue
        End Try
    End Function


    Public Shared Function DateToDB(ByVal mdate As DateTime) As String
        ' MinValue and MaxValue become null. The blank and "dd/mm/yyyy" tests compare the date's
        ' string form. Otherwise only the date part is written, quoted as year-month-day.
        If (mdate = DateTime.MinValue OrElse IsBlank(mdate) OrElse StrComp(mdate, "dd/mm/yyyy", CompareMethod.Text) = 0) Or _
           mdate = DateTime.MinValue Or mdate = DateTime.MaxValue Then
            Return "null"
        End If
        Return "'" & mdate.ToString("yyyy-MM-dd") & "'"
    End Function

    Public Shared Function TimeToDB(ByVal mdate As DateTime) As String
        ' Only the time of day is written, quoted in 24-hour HH:mm:ss, and the date is discarded.
        ' MinValue and MaxValue become null.
        If (mdate = DateTime.MinValue OrElse IsBlank(mdate) OrElse mdate = DateTime.MinValue) Or mdate = DateTime.MaxValue Then
            Return "null"
        End If

        Return "'" & mdate.ToString("HH:mm:ss") & "'"

    End Function

    ''' <summary>
    ''' Produces display text, not SQL: there is no quoting or null handling, so MinValue shows as
    ''' "00:00 hrs".
    ''' </summary>
    Public Shared Function TimeToDBForGrid(ByVal mdate As DateTime) As String
        Return mdate.ToString("HH:mm") & " hrs"
    End Function

    'determine whether a string is null or ""
    Private Shared Function IsBlank(ByVal str As String) As Boolean
        ' Trimming first makes whitespace-only text count as blank. The comparison with
        ' String.Empty ignores case, which has no effect on an empty match.
        str = LTrim(RTrim(str))
        Return str Is Nothing OrElse StrComp(str, String.Empty, CompareMethod.Text) = 0
    End Function

    ' convert a icon to byte array for database
    Public Shared Function IconToDB(ByVal ic As Icon) As Byte()
        Dim Img As New MemoryStream()
        Dim buf As Byte()

        ' Icon.Save writes the icon in .ico format into the memory stream. ToArray then copies the
        ' whole buffer whatever the stream position.
        ic.Save(Img)

        buf = Img.ToArray()
        Img.Close()
        Return buf
    End Function


    '______________________________________________________________
    ' Database functions. sadly, ADO.NET current implementation of parameters
    ' does not include caching in variable length variables(string etc.)
    ' therefore we are falling to the string version of parts of the sql.

    ' return a string adjusted to use in a database.
    ' will return null if the string is null.
    Public Shared Function StringToDB(ByVal str As String, _
            Optional ByVal isProced As Boolean = False, _
            Optional ByVal uppCase As Boolean = True, _
            Optional ByVal not_search As Boolean = True) As String

        str = Trim(str)

        ' Blank text becomes the unquoted word null, so callers can embed the result directly
        ' without adding their own quotes.
        If IsBlank(str) Then
            Return "null"
        End If

        ' Example: "  it's a test " with uppCase True is trimmed, upper-cased and escaped to
        ' 'IT''S A TEST'.
        str = ReplaceString(str, uppCase)

        Return "'" & Trim(str) & "'"

    End Function

    ''' <summary>
    ''' Apostrophes are doubled to escape them inside a quoted SQL literal. Upper-casing uses UCase,
    ''' and all other characters pass through unchanged.
    ''' </summary>
    Public Shared Function ReplaceString(ByVal str As String, ByVal uppCase As Boolean) As String
        If uppCase Then
            str = UCase(str)
        End If
        str = str.Replace("'", "''")

        Return str
    End Function


    ' return zero for null and blank strings.
    Public Shared Function CInteger(ByVal str As String) As Integer
        Try
            ' VB string comparison treats Nothing as equal to "", so Nothing returns 0 from the
            ' first test.
            If Trim(str) = String.Empty OrElse str Is Nothing Then
                Return 0
            End If

            ' Returning the string relies on the implicit String-to-Integer conversion. It rounds
            ' halves to even and throws on non-numeric text, which the catch turns into 0.
            Return str
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ' return zero for null and blank strings.
    Public Shared Function CDecimal(ByVal str As String) As Decimal
        Try
            If Trim(str) = String.Empty OrElse str Is Nothing Then
                Return 0.0
            End If

            ' CDec parses with the current culture's separators. Text it cannot parse ends in the
            ' catch and returns 0.
            Return CDec(str)
        Catch ex As Exception
            Return 0.0
        End Try
    End Function

    ' return an empty string for null and blank values, restoring the replaced characters otherwise.
    Public Shared Function DBtoString(ByVal str As Object) As String
        If IsDBNull(str) Then
            Return ""
        End If

        ' The text is trimmed before the markers are restored, so no surrounding spaces survive.
        str = Trim(str)
        If IsBlank(str) Then
            Return String.Empty
        End If

        ' This maps the same two markers as HICToString plus a third to '@', and the literal µ and
        ' | characters to ';' and an apostrophe. Unlike HICToString, it does not restore
        ' carriage-return or line-feed markers.
        str = str.Replace(Chr(255), "'"c)
        str = str.Replace(Chr(254), ";"c)
        str = str.Replace(Chr(251), "@"c)
        str = str.Replace("µ", ";")
        str = str.Replace("|", "'")
        Return str
    End Function
    Public Shared Function ColorToDB(ByVal clr As System.Drawing.Color) As Integer
        ' ToArgb packs alpha, red, green and blue into one Int32, so any colour with alpha above
        ' 127 is stored as a negative number. DBtoColor reverses this.
        Return clr.ToArgb()
    End Function
    Public Shared Function ColorToDBStr(ByVal clr As System.Drawing.Color) As String
        ' The colour name goes through StringToDB, so it is stored quoted and upper-cased.
        Return StringToDB(clr.Name)
    End Function
    Public Shared Function DBtoColor(ByVal str As Object) As System.Drawing.Color
        If IsDBNull(str) Then
            Return Drawing.Color.FromName("WHITE")
        End If
        Try
            ' Val reads the stored text, and CInt narrows it. A value outside the Int32 range
            ' makes CInt throw, which falls back to white, as DBNull does.
            Return Drawing.Color.FromArgb(CInt(Val(str)))
        Catch
            Return Drawing.Color.FromName("WHITE")
        End Try
    End Function
    Public Shared Function DBtoColorStr(ByVal str As Object) As System.Drawing.Color
        If IsDBNull(str) Then
            Return Drawing.Color.FromName("WHITE")
        End If
        Try
            ' FromName does not fail on an unrecognised name. It returns a colour with that name
            ' and all ARGB components zero.
            Return Drawing.Color.FromName(DBtoString(str))
        Catch
            Return Drawing.Color.FromName("WHITE")
        End Try
    End Function
    ' convert each string of an array for use in the database.
    Public Shared Function StringToDB(ByVal arryStr As String()) As String()
        ' Each element uses the single-string overload's defaults, so every element is trimmed,
        ' upper-cased and quoted, and blank elements become null. A Nothing array throws on
        ' Length.
        Dim str(arryStr.Length - 1) As String
        Dim i As Integer

        While i < arryStr.Length
            str.SetValue(StringToDB(arryStr(i)), i)
            i += 1
        End While
        Return str
    End Function
    Public Shared Function StringToDate(ByVal str As String) As Date
        Dim strPattern As String
        Dim DateTimeMon As New System.Globalization.DateTimeFormatInfo
        Dim res As DateTime
        Try
            ' The escaped slashes make the separators literal '/', independent of culture.
            ' Standard format "d" resolves to this ShortDatePattern, so only dd/MM/yyyy input
            ' parses. Any failure, including Nothing, returns MinValue.
            strPattern = "dd\/MM\/yyyy"
            DateTimeMon.ShortDatePattern = strPattern
            res = DateTime.ParseExact(str, "d", DateTimeMon)
        Catch ex As Exception
            Return DateTime.MinValue
        End Try

        Return res
    End Function

    Public Shared Function StringToTime(ByVal str As String) As Date
        Dim strPattern As String
        Dim DateTimeMon As New System.Globalization.DateTimeFormatInfo
        Dim res As Date
        Try
            ' Escaped colons are literal, and "t" resolves to this ShortTimePattern, so input must
            ' be HH:mm:ss in 24-hour form. With no date in the input, ParseExact uses the current
            ' date. Failures return MinValue.
            strPattern = "HH\:mm\:ss"
            DateTimeMon.ShortTimePattern = strPattern
            res = DateTime.ParseExact(str, "t", DateTimeMon)
        Catch ex As Exception
            Return DateTime.MinValue
        End Try

        Return res
    End Function


    ''' <summary>
    ''' Selects how TimeStampToDB replaces the time part of a date before writing it.
    ''' </summary>
    Public Enum TimeRange
        Unchanged
        Min '00:00:00
        Max '23:59:59
    End Enum

    ''' <summary>
    ''' normalise the timepart to the required TimeRange
    ''' </summary>
    Public Shared Function TimeStampToDB(ByVal dtval As Date, Optional ByVal e As TimeRange = TimeRange.Unchanged) As String

        Dim dt As Date = dtval
        Select Case e
            Case TimeRange.Max
                ' Max sets the time to 23:59:59 with no fractional seconds, and Min sets it to
                ' midnight. Both keep only the year, month and day of dtval.
                dt = New Date(dtval.Year, dtval.Month, dtval.Day, 23, 59, 59)
            Case TimeRange.Min
                dt = New Date(dtval.Year, dtval.Month, dtval.Day, 0, 0, 0)
            Case TimeRange.Unchanged
                'no change
        End Select

        ' MinValue, for example a null read by DBToDate and passed with Unchanged, goes to
        ' StringToDB as Nothing. That counts as blank and comes back as the unquoted null. Min
        ' applied to MinValue still equals MinValue.
        If dt = DateTime.MinValue Then
            'don't quote null
            Return StringToDB(Nothing, False, False, False)
        Else
            ' The default StringToDB flags upper-case the text, which leaves digits, dashes,
            ' spaces and colons unchanged. The result is a quoted yyyy-MM-dd HH:mm:ss literal.
            Return StringToDB(dt.ToString("yyyy-MM-dd HH:mm:ss"))
        End If
    End Function

    ''' <summary>
    ''' Unlike DBToDate, this does not catch parse errors, so they reach the caller.
    ''' </summary>
    Public Shared Function DBToTimeStamp(ByVal strdatetime As Object) As Date
        If IsDBNull(strdatetime) Then
            Return DateTime.MinValue
        Else
            Return DateTime.Parse(strdatetime)
        End If
    End Function


    ''' <summary>
    ''' The bytes are decoded twice, once here to test for emptiness and once in DBToBlobChars.
    ''' Empty input gives Nothing, and a decoding exception gives an empty string.
    ''' </summary>
    Public Shared Function DBToBlobString(ByVal obj As Object) As String
        Dim res As String = ""

        Dim c() As Char

        Try
            c = Encoder.GetChars(obj)

            If c.Length = 0 Then
                Return Nothing
            End If
            res = New String(DBToBlobChars(obj))
        Catch ex As Exception
            res = ""
        End Try

        Return res
    End Function

    Public Shared Function DBToBlobChars(ByVal obj As Object) As Char()
        ' ASCII decoding turns every byte above 127 into '?'. An empty result is returned as
        ' Nothing, not as an empty array.
        Dim c() As Char = Encoder.GetChars(obj)

        If c.Length = 0 Then
            Return Nothing
        End If

        Return c
    End Function

    Public Shared Function DBToBlobBytes(ByVal obj As Object) As Byte()
        Dim b() As Byte

        ' The late-bound GetBytes encodes with ASCII, so characters outside ASCII become '?'.
        ' Empty output is returned as Nothing.
        b = Encoder.GetBytes(obj)
        If b.Length = 0 Then
            Return Nothing
        End If

        Return b
    End Function

    ''' <summary>
    ''' One ASCIIEncoding instance is shared by every blob helper in the class.
    ''' </summary>
    Private Shared Encoder As New ASCIIEncoding()
    ' used for blob parameters as blobs are already converted into strings
    Public Shared Function BlobToDB(ByVal obj As String) As Byte()
        Return Encoder.GetBytes(obj)
    End Function
    ''' <summary>
    ''' This is an instance member, so it needs a DBFunction object. It performs the same encoding
    ''' as the shared BlobToDB.
    ''' </summary>
    Public Function StringToBlobDB(ByVal img As String) As Byte()
        Return Encoder.GetBytes(img)
    End Function

    Public Shared Function BoolToDB(ByVal str As String) As String
        ' Matches "true" and "false" in any letter case and writes the quoted digit '1' or '0'.
        ' Anything else is written as SQL null.
        If StrComp(str, "true", CompareMethod.Text) = 0 Then
            Return "'1'"
        ElseIf StrComp(str, "false", CompareMethod.Text) = 0 Then
            Return "'0'"
        Else
            Return "null"
        End If
    End Function

    ''' <summary>
    ''' Produces the Yes/No text that StringToBool and DBYesNoToBool read back.
    ''' </summary>
    Public Shared Function BoolToString(ByVal bool As Boolean) As String
        If bool Then
            Return "Yes"
        Else
            Return "No"
        End If
    End Function

    ''' <summary>
    ''' Blank input returns Nothing rather than the word null. Apostrophes are not doubled and no
    ''' quotes are added.
    ''' </summary>
    Public Shared Function GetStringParameter(ByVal str As String, Optional ByVal uppCase As Boolean = True) As String
        If Trim(str) = "" Then
            Return Nothing
        ElseIf uppCase Then
            Return UCase(str)
        Else
            Return str
        End If
    End Function

    Public Shared Function StringToBool(ByVal bool As String) As Boolean
        ' The match ignores case, and any text other than "yes" gives False.
        Return StrComp(bool, "yes", CompareMethod.Text) = 0
    End Function
    Public Shared Function DBYesNoToBool(ByVal obj As Object) As Boolean
        ' The value first passes through DBtoString, so DBNull reads as False and surrounding
        ' spaces are trimmed before the comparison.
        Return StringToBool(DBtoString(obj))
    End Function


    Public Shared Function DBToBool(ByVal str As Object) As Boolean
        ' The text "1" is the only true value, matching the quoted '1' that BoolToDB writes.
        ' AndAlso ensures the string comparison is reached only when the value is not DBNull.
        If Not IsDBNull(str) AndAlso str = "1" Then
            Return True
        Else
            Return False
        End If
    End Function

    '/* Check whether two dates are the same.
    ' */
    Public Shared Function isSameDate(ByVal dt1 As DateTime, ByVal dt2 As DateTime) As Boolean
        ' Compares the calendar dates only; the time of day is ignored.
        Return dt1.Date.Equals(dt2.Date)
    End Function

    Public Shared Function compareTime(ByVal t1 As DateTime, ByVal t2 As DateTime) As Integer

        ' Compares the time of day only and returns a negative, zero or positive value.
        ' Differences below a second also count.
        Return t1.TimeOfDay.CompareTo(t2.TimeOfDay)
    End Function

    ''' <summary>
    ''' Each prefix ends with "WHERE " so callers can append a condition directly. The fields are
    ''' shared and settable through the properties below, so a change affects every later caller in
    ''' the process.
    ''' </summary>
    Private Shared m_basePatQry As String = "SELECT * FROM PATIENT WHERE "
    Private Shared m_baseBillQry As String = "SELECT * FROM BILL WHERE "
    Private Shared m_baseBkgQry As String = "SELECT * FROM BANKING WHERE "
    Private Shared m_baseBkgDetailsQry As String = "SELECT * FROM BANKING_DETAILS WHERE "
    Private Shared m_baseBillItemQry As String = "SELECT * FROM SERVICE_Bill_ITEM WHERE "
    Private Shared m_baseServQry As String = "SELECT * FROM SERVICE_DETAIL WHERE "
    Private Shared m_baseAgQry As String = "SELECT * FROM AGENCY WHERE "
    Private Shared m_baseFamQry As String = "SELECT * FROM FAMILY WHERE "

    Public Shared Property basePatQry() As String
        Get
            Return m_basePatQry
        End Get
        Set(ByVal Value As String)
            m_basePatQry = Value
        End Set
    End Property
    Public Shared Property baseBillQry() As String
        Get
            Return m_baseBillQry
        End Get
        Set(ByVal Value As String)
            m_baseBillQry = Value
        End Set
    End Property

    Public Shared Property baseBankingQry() As String
        Get
            Return m_baseBkgQry
        End Get
        Set(ByVal Value As String)
            m_baseBkgQry = Value
        End Set
    End Property

    Public Shared Property baseBankingDetailQry() As String
        Get
            Return m_baseBkgDetailsQry
        End Get
        Set(ByVal Value As String)
            m_baseBkgDetailsQry = Value
        End Set
    End Property

    Public Shared Property baseServQry() As String
        Get
            Return m_baseServQry
        End Get
        Set(ByVal Value As String)
            m_baseServQry = Value
        End Set
    End Property

    Public Shared Property baseAgQry() As String
        Get
            Return m_baseAgQry
        End Get
        Set(ByVal Value As String)
            m_baseAgQry = Value
        End Set
    End Property

    Public Shared Property baseBillItemQry() As String
        Get
            Return m_baseBillItemQry
        End Get
        Set(ByVal Value As String)
            m_baseBillItemQry = Value
        End Set
    End Property

    Public Shared Property baseFamilyQry() As String
        Get
            Return m_baseFamQry
        End Get
        Set(ByVal Value As String)
            m_baseFamQry = Value
        End Set
    End Property

End Class
