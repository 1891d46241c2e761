''' <summary>
''' Pins down the rules of DBFunction, Patient and Name through their outputs. Covered are null and
''' blank handling, SQL quoting, date and font conversion, dirty tracking, validation, age text, and
''' how names are joined, split and compared. None of these tests touch the database.
''' </summary>
<TestFixture>
Public Class DBFunctionTests

    <Test>
    Public Sub NullAndBlankHandling()
        Assert.AreEqual("", DBFunction.DBtoString(DBNull.Value))
        Assert.AreEqual("", DBFunction.DBtoString("   "))
        ' The value is trimmed, and the stored characters Chr(255), Chr(254) and Chr(251) come
        ' back as an apostrophe, a semicolon and an at sign.
        Assert.AreEqual("O'NEIL;X@", DBFunction.DBtoString(" O" & Chr(255) & "NEIL" & Chr(254) & "X" & Chr(251) & " "))
        ' A null reads as -1 unless the second argument asks for 0, and IntToDB writes -1 back as
        ' null, so -1 marks a missing value both ways.
        Assert.AreEqual(-1, DBFunction.DBToInt(DBNull.Value))
        Assert.AreEqual(0, DBFunction.DBToInt(DBNull.Value, True))
        Assert.AreEqual(0, DBFunction.DBToInt("abc"))
        Assert.AreEqual("null", DBFunction.IntToDB(-1))
        Assert.AreEqual("null", DBFunction.StringToDB("   "))
        Assert.IsTrue(DBFunction.DBToBool("1"))
        Assert.IsFalse(DBFunction.DBToBool(DBNull.Value))
        Assert.IsFalse(DBFunction.DBToBool("0"))
    End Sub

    <Test>
    Public Sub Quoting()
        ' By default the text is trimmed and upper-cased and its apostrophe doubled; with both
        ' flags False the case is kept.
        Assert.AreEqual("'O''NEIL'", DBFunction.StringToDB(" O'Neil "))
        Assert.AreEqual("'O''Neil'", DBFunction.StringToDB("O'Neil", False, False))
        ' BoolToDB takes text in any letter case and writes a blank as null.
        Assert.AreEqual("'1'", DBFunction.BoolToDB("TRUE"))
        Assert.AreEqual("'0'", DBFunction.BoolToDB("false"))
        Assert.AreEqual("null", DBFunction.BoolToDB(""))
    End Sub

    <Test>
    Public Sub DateAndTimeParsingAndWriting()
        Dim d As New DateTime(1980, 3, 5, 14, 5, 30)
        ' Dates are read day first and need two-digit day and month, so "5/3/1980" gives MinValue;
        ' times need seconds.
        Assert.AreEqual(d.Date, DBFunction.StringToDate("05/03/1980"))
        Assert.AreEqual(DateTime.MinValue, DBFunction.StringToDate("5/3/1980"))
        Assert.AreEqual(New TimeSpan(14, 5, 0), DBFunction.StringToTime("14:05:00").TimeOfDay)
        Assert.AreEqual(DateTime.MinValue, DBFunction.StringToTime("14:05"))
        Assert.AreEqual(DateTime.MinValue, DBFunction.DBToDate(DBNull.Value))
        Assert.AreEqual(DateTime.MinValue, DBFunction.DBToDate("not a date"))
        Assert.AreEqual("'1980-03-05'", DBFunction.DateToDB(d))
        Assert.AreEqual("null", DBFunction.DateToDB(DateTime.MinValue))
        Assert.AreEqual("'14:05:30'", DBFunction.TimeToDB(d))
        ' Max and Min widen a date to the first and last second of its day.
        Assert.AreEqual("'1980-03-05 23:59:59'", DBFunction.TimeStampToDB(d, DBFunction.TimeRange.Max))
        Assert.AreEqual("'1980-03-05 00:00:00'", DBFunction.TimeStampToDB(d, DBFunction.TimeRange.Min))
        ' The date comes from the first argument and the time from the second.
        Assert.AreEqual(New DateTime(2000, 1, 2, 14, 5, 30), DBFunction.CombineDateTime(New DateTime(2000, 1, 2, 9, 0, 0), d))
    End Sub

    <Test>
    Public Sub IconToDBHoldsOnlyTheSavedIcon()
        Dim saved As New IO.MemoryStream
        SystemIcons.Application.Save(saved)
        ' The result must equal, byte for byte, what Icon.Save writes to an empty stream.
        Assert.AreEqual(saved.ToArray(), DBFunction.IconToDB(SystemIcons.Application))
    End Sub

    <Test>
    Public Sub FontStyleFlags()
        ' 5 is Bold (1) plus Underline (4).
        Assert.AreEqual(FontStyle.Bold Or FontStyle.Underline, DBFunction.DBToFontStyle(5))
        Assert.AreEqual(FontStyle.Italic Or FontStyle.Strikeout, DBFunction.DBToFontStyle(DBFunction.FontStyleToDB(FontStyle.Italic Or FontStyle.Strikeout)))
        Assert.AreEqual(FontStyle.Regular, DBFunction.DBToFontStyle(DBNull.Value))
    End Sub
End Class

<TestFixture>
Public Class PatientTests

    ''' <summary>
    ''' Builds a patient that meets every rule IsValid checks, so each test below can break one rule
    ''' at a time.
    ''' </summary>
    Private Shared Function Valid() As Patient
        Dim p As New Patient(1)
        p.sex = "M"
        p.name.firstName = "Anne"
        p.name.lastName = "Lee"
        p.DOB = New Date(1980, 3, 5)
        Return p
    End Function

    <Test>
    Public Sub MedicareExtDropsOneLeadingZero()
        Dim p As New Patient
        p.medicareExt = "03"
        Assert.AreEqual("3", p.medicareExt)
        p.medicareExt = "007"
        Assert.AreEqual("07", p.medicareExt)
        p.medicareExt = "0"
        Assert.AreEqual("0", p.medicareExt)
    End Sub

    <Test>
    Public Sub NameChangeMakesPatientDirty()
        Dim p As New Patient(1)
        Assert.IsFalse(p.isDirty)
        p.name.firstName = "Anne"
        Assert.IsTrue(p.isDirty)
        p.clearDirty()
        ' Clearing the patient alone is not enough while its name is still dirty.
        Assert.IsTrue(p.isDirty, "a still-dirty name dirties the patient again")
        p.name.clearDirty()
        p.clearDirty()
        Assert.IsFalse(p.isDirty)
        p.name.firstName = "ANNE"
        Assert.IsFalse(p.isDirty, "a change of letter case alone is no change")
    End Sub

    <Test>
    Public Sub IsValidNeedsSexLetterNamesAndDOB()
        ' The sex must be a letter, the names must not be blank, and the birth date must not be
        ' the default value.
        Assert.IsTrue(Valid().IsValid)
        Dim p As Patient = Valid()
        p.sex = "1"
        Assert.IsFalse(p.IsValid)
        p = Valid()
        p.name.firstName = " "
        Assert.IsFalse(p.IsValid)
        p = Valid()
        p.DOB = New Date
        Assert.IsFalse(p.IsValid)
    End Sub

    <Test>
    Public Sub GetPatientNameLeavesNoGapsForBlanks()
        Dim p As New Patient
        ' Blank and Nothing parts leave no extra spaces; a False fifth argument drops the title.
        Assert.AreEqual("Dr Anne Lee", p.GetPatientName("Dr", "Anne", "", "Lee"))
        Assert.AreEqual("Anne M Lee", p.GetPatientName("Dr", "Anne", "M", "Lee", False))
        Assert.AreEqual("Anne Lee", p.GetPatientName(Nothing, " Anne ", Nothing, "Lee"))
    End Sub

    <Test>
    Public Sub StrAgeInMonthsUnderTwoYears()
        Dim p As New Patient
        p.DOB = Today.AddMonths(-18)
        ' Under two full years the age is given in months, so one day short of two years reads "23
        ' Mths" while Age is 1.
        Assert.AreEqual("18 Mths", p.StrAge)
        p.DOB = Today.AddMonths(-38)
        Assert.AreEqual("3 Yrs 2 Mths", p.StrAge)
        p.DOB = Today.AddYears(-2).AddDays(1)
        Assert.AreEqual("23 Mths", p.StrAge)
        Assert.AreEqual(1, p.Age)
    End Sub
End Class

<TestFixture>
Public Class NameTests

    Private Shared Function MakeName(ByVal title As String, ByVal last As String, ByVal first As String, ByVal mi As String) As Name
        Dim n As New Name
        n.title = title
        n.lastName = last
        n.firstName = first
        n.middleInitial = mi
        Return n
    End Function

    <Test>
    Public Sub ConcatName()
        ' Blank or Nothing parts are dropped along with their commas.
        Assert.AreEqual("Dr Lee, Anne, M", MakeName("Dr", "Lee", "Anne", "M").concatName())
        Assert.AreEqual("Lee, Anne", MakeName(Nothing, "Lee", "Anne", Nothing).concatName())
        Assert.AreEqual("Lee", MakeName("", "Lee", "", "").concatName())
    End Sub

    <Test>
    Public Sub RemakeNameLessTitle()
        ' The text is split on commas without trimming, and parts after the third are ignored;
        ' text with no comma goes whole into firstName.
        Dim n As Name = Name.RemakeNameLessTitle("Lee, Anne, M, X")
        Assert.AreEqual({"Lee", " Anne", " M"}, {n.lastName, n.firstName, n.middleInitial})
        n = Name.RemakeNameLessTitle("Lee,Anne")
        Assert.AreEqual({"Lee", "Anne", Nothing}, {n.lastName, n.firstName, n.middleInitial})
        n = Name.RemakeNameLessTitle("Anne Lee")
        Assert.AreEqual({Nothing, "Anne Lee"}, {n.lastName, n.firstName})
    End Sub

    <Test>
    Public Sub CompareTitleThenFirstThenLastName()
        Dim n As New Name
        ' The title decides first, then the first name, then the last name. The last assert
        ' expects 0 for the string "Lee" against a name whose last name is Lee.
        Assert.Less(n.Compare(MakeName("Dr", "Zed", "Zoe", ""), MakeName("Mr", "Adams", "Adam", "")), 0)
        Assert.Less(n.Compare(MakeName("Dr", "Zed", "Anne", ""), MakeName("Dr", "Adams", "Bob", "")), 0)
        Assert.Greater(n.Compare(MakeName("Dr", "Zed", "Anne", ""), MakeName("Dr", "Adams", "Anne", "")), 0)
        Assert.AreEqual(0, n.Compare(MakeName("Dr", "Lee", "Anne", "M"), MakeName("Dr", "Lee", "Anne", "M")))
        Assert.AreEqual(0, n.Compare("Lee", MakeName("Dr", "Lee", "Anne", "M")))
    End Sub
End Class
