''' <summary>
''' Runs PatientDBLayer against a live Firebird test database. Each test rebuilds the patient and
''' merge-list tables through Reset, calls Search or MergePatient, and then counts rows with direct
''' SQL. Ids and Count turn the results into values that can be compared whatever order the rows
''' come back in.
''' </summary>
<TestFixture>
Public Class DatabaseTests

    ''' <summary>
    ''' Sorting makes the result independent of Search's row order: patients 3, 1, 2 give "1,2,3".
    ''' </summary>
    Private Shared Function Ids(ByVal lst As ArrayList) As String
        Dim s As New List(Of Integer)
        For Each p As Patient In lst
            s.Add(p.ID)
        Next
        s.Sort()
        Return String.Join(",", s)
    End Function

    ''' <summary>
    ''' Only the value is a parameter; the table and field names are pasted into the SQL text, so
    ''' they must be real names.
    ''' </summary>
    Private Shared Function Count(ByVal table As String, ByVal field As String, ByVal id As Integer) As Integer
        Return CInt(Exec("select count(*) from " & table & " where " & field & " = @p0", id))
    End Function

    <Test>
    Public Sub Start_DefaultFormLoadReadsDBPathFromRegistry()
        Assert.AreEqual(TestDbPath, LoadedForm().DBPath)
        StringAssert.Contains("Database=" & TestDbPath & ";", PatientDBLayer.connStr)
        Dim password As String = New FbConnectionStringBuilder(PatientDBLayer.connStr).Password
        ' Code page 28591 maps every byte to one character, so a string search of the decoded file
        ' finds the password's UTF-16 bytes anywhere in the assembly.
        Dim latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
        Dim exe As String = latin1.GetString(IO.File.ReadAllBytes(GetType(PatientDBLayer).Assembly.Location))
        Assert.AreEqual(-1, exe.IndexOf(latin1.GetString(Text.Encoding.Unicode.GetBytes(password)), StringComparison.Ordinal))
    End Sub

    <Test>
    Public Sub Search_FiltersOnUpperCasedPrefixes()
        ' SMITHERS also matches the prefix SMITH. Lower-case input still matches. A part after the
        ' comma filters on first name. Blank input and three-part input both return every patient.
        Reset({1, "SMITH", "JOHN", "1"}, {2, "SMITHERS", "JOANNE", "0"}, {3, "SMITH", "ANNE", "1"}, {4, "JONES", "JOHN", "1"})
        Assert.AreEqual("1,2,3", Ids(PatientDBLayer.Search("SMITH")))
        Assert.AreEqual("1,2", Ids(PatientDBLayer.Search("smith, jo")))
        Assert.AreEqual("1,4", Ids(PatientDBLayer.Search(",john")))
        Assert.AreEqual("1,2,3,4", Ids(PatientDBLayer.Search("")))
        Assert.AreEqual("1,2,3,4", Ids(PatientDBLayer.Search("a,b,c")))
    End Sub

    <Test>
    Public Sub Search_MapsColumnsToPatient()
        ' Reset gives each patient number id + 100, sex M and birth date 1980-03-05. The family ID
        ' is never set, so it reads back as -1.
        Reset({1, "SMITH", "JOHN", "1"}, {2, "SMITHERS", "JOANNE", "0"})
        Dim john As Patient = PatientDBLayer.Search("smith,john")(0)
        Dim joanne As Patient = PatientDBLayer.Search("smithers")(0)
        Assert.AreEqual("SMITH", john.LastName)
        Assert.AreEqual("JOHN", john.FirstName)
        Assert.AreEqual(New Date(1980, 3, 5), john.DOB)
        Assert.AreEqual(101, john.PatientNumber)
        Assert.AreEqual("M", john.sex)
        Assert.IsFalse(john.isInactive)
        Assert.IsTrue(joanne.isInactive)
        Assert.AreEqual(-1, joanne.FamilyID)
    End Sub

    ''' <summary>
    ''' Each listed column gets one row for patient 2, the one being merged, and one for patient 3,
    ''' which must stay untouched.
    ''' </summary>
    Private Shared Sub FillMergeData()
        Reset({1, "SMITH", "JOHN", "1"}, {2, "SMITH", "JON", "0"}, {3, "JONES", "MARY", "1"})
        For Each mg As MergeItem In PatientMerger.GetList
            For Each fld As String In mg.Fields
                Exec("insert into " & mg.Table & " (" & fld & ") values (@p0)", 2)
                Exec("insert into " & mg.Table & " (" & fld & ") values (@p0)", 3)
            Next
        Next
        Exec("insert into PATIENT_S_A_HABIT (PATIENT_ID) values (@p0)", 2)
        Exec("insert into PATIENT_S_A_HABIT (PATIENT_ID) values (@p0)", 3)
    End Sub

    <Test>
    Public Sub Merge_RepointsEveryListedColumnToKeptPatient()
        FillMergeData()
        ' Patient 1 is kept: every row of patient 2 must now point at 1, and patient 3's rows stay
        ' put.
        PatientDBLayer.MergePatient(New Patient(1), New Patient(2))
        For Each mg As MergeItem In PatientMerger.GetList
            For Each fld As String In mg.Fields
                Assert.AreEqual(0, Count(mg.Table, fld, 2), mg.Table & "." & fld)
                Assert.AreEqual(1, Count(mg.Table, fld, 1), mg.Table & "." & fld)
                Assert.AreEqual(1, Count(mg.Table, fld, 3), mg.Table & "." & fld)
            Next
        Next
        ' The habit row of patient 2 is gone rather than moved, and patient 2 still appears in
        ' Search afterwards.
        Assert.AreEqual(0, Count("PATIENT_S_A_HABIT", "PATIENT_ID", 2))
        Assert.AreEqual(1, Count("PATIENT_S_A_HABIT", "PATIENT_ID", 3))
        Assert.AreEqual("1,2,3", Ids(PatientDBLayer.Search("")))
    End Sub

    <Test>
    Public Sub Merge_FailingUpdateRollsBackEverything()
        FillMergeData()
        ' Pooled connections are closed first so that none holds the table while it is dropped;
        ' its absence then makes MergePatient fail part-way.
        FbConnection.ClearAllPools()
        Exec("drop table PATIENT_VACC_CARE_PLAN")
        Try
            Assert.Catch(Sub() PatientDBLayer.MergePatient(New Patient(1), New Patient(2)))
        Finally
            Exec("create table PATIENT_VACC_CARE_PLAN (PATIENT_ID integer)")
        End Try
        For Each mg As MergeItem In PatientMerger.GetList
            For Each fld As String In mg.Fields
                ' The recreated table is empty, so only the other tables are checked. Every row
                ' still pointing at 2 and none at 1 shows that updates already run were undone.
                If mg.Table <> "PATIENT_VACC_CARE_PLAN" Then
                    Assert.AreEqual(1, Count(mg.Table, fld, 2), mg.Table & "." & fld)
                    Assert.AreEqual(0, Count(mg.Table, fld, 1), mg.Table & "." & fld)
                End If
            Next
        Next
        Assert.AreEqual(1, Count("PATIENT_S_A_HABIT", "PATIENT_ID", 2))
    End Sub
End Class
