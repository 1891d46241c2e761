''' <summary>
''' Joins the tests to the database as the program does: the test database's path goes into
''' LocalMachine\Software\OBROVIK, and the default form's Load reads it into DBPath. The NUnit
''' host loads System.Web, so Mono's settings provider skips Tests.dll.config (src/App.config):
''' its settings are handed to My.Settings here.
''' </summary>
Module Db
    Public ReadOnly TestDbPath As String = Environment.GetEnvironmentVariable("PATIENTMERGE_TEST_DB")

    Sub New()
        Dim cfg As New Xml.XmlDocument
        cfg.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
        For Each setting As Xml.XmlElement In cfg.SelectNodes("//PatientMerge.My.MySettings/setting")
            Global.PatientMerge.My.MySettings.Default(setting.GetAttribute("name")) = setting.InnerText.Trim()
        Next
    End Sub

    Function LoadedForm() As frmCorrPatient
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\OBROVIK")
            key.SetValue("DBPath", TestDbPath)
        End Using
        Global.PatientMerge.My.MyProject.Forms.frmCorrPatient.Show()
        Return Global.PatientMerge.My.MyProject.Forms.frmCorrPatient
    End Function

    Function Exec(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using conn As New FbConnection(PatientDBLayer.connStr), cmd As New FbCommand(sql, conn)
            conn.Open()
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.Add("@p" & i, values(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Empties every table, then adds the patients given as id, last name, first name, active flag.
    ''' </summary>
    Sub Reset(ByVal ParamArray patients()() As Object)
        LoadedForm()
        Exec("delete from PATIENT")
        Exec("delete from PATIENT_S_A_HABIT")
        For Each mg As MergeItem In PatientMerger.GetList
            Exec("delete from " & mg.Table)
        Next
        For Each p() As Object In patients
            Exec("insert into PATIENT (PATIENT_ID, PATIENT_NUMBER, PATIENT_LNAME, PATIENT_FNAME, PATIENT_ACTIVE, PATIENT_SEX, PATIENT_DOB) " &
                 "values (@p0, @p1, @p2, @p3, @p4, 'M', '1980-03-05')", p(0), p(0) + 100, p(1), p(2), p(3))
        Next
    End Sub
End Module
