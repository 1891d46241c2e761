' Reads patients from a Firebird database by surname and first-name prefix, and moves records from
' one patient ID to another when two patients are merged. Search adds filters to the shared base
' column list, reads each row into a Patient through setPatientDetails, and resets each patient's
' dirty state before returning the list. MergePatient runs every update from PatientMerger's list,
' then one delete, inside a single transaction, so a failure rolls all of them back. Both methods
' connect through connStr, so the database path must be set before either is called.
Imports FirebirdSql.Data.FirebirdClient


Public Class PatientDBLayer

    ''' <summary>
    ''' setPatientDetails reads the reader by column name, so this list must include every column it
    ''' reads; "where 1=1" lets Search add each filter as a plain " and ..." clause.
    ''' </summary>
    Private Shared baseSearchQry As String = "select patient_id,patient_lname,patient_fname,patient_mi,patient_title,patient_pref_name," & _
    "patient_dob,patient_medicare,PATIENT_MEDICARE_EXT,family_id,patient_sex,patient_active,patient_deceased," & _
    "PATIENT_FILE_NUMBER,PATIENT_FAMILY_HEAD,PATIENT_NUMBER,PATIENT_APP_DNA,PATIENT_APP_COUNT," & _
    "PATIENT_NEXT_INCOMP_REMIND_DATE,PATIENT_BILLING_TYPE,PATIENT_BILL_AGENCY_CODE, " & _
    "PATIENT_NEXTOFKIN,PATIENT_NEXTOFKIN_PHONE " & _
    "from patient where 1=1 "

    ''' <summary>
    ''' The {0} and {1} slots take the user and password, and connStr appends the server after
    ''' "Server=".
    ''' </summary>
    Private Shared m_connStrPrefix As String = "User={0};Password={1};Dialect=3;Packet Size=8192;Server="


    Public Shared Function Search(ByVal name As String) As ArrayList
        name = Trim(name)
        Dim pat As Patient
        Dim lname As String = ""
        Dim fname As String = ""
        Dim lst As New ArrayList
        ' Input has the form "surname, first name", so "smith, jo" gives lname SMITH and fname JO.
        ' Empty input or three or more comma parts leave both names empty, so no filter is added
        ' and every patient row is returned.
        Dim parts() As String = name.Split(",")
        If parts.Length = 1 Then
            lname = Trim(UCase(parts(0)))
        ElseIf parts.Length = 2 Then
            lname = Trim(UCase(parts(0)))
            fname = Trim(UCase(parts(1)))
        End If
        Dim searchQry As String = baseSearchQry
        Dim command As FbCommand = New FbCommand
        If Not (lname = "" AndAlso fname = "") Then
            If Not lname = "" Then
                searchQry &= " and patient_lname like @plname"
                ' The trailing % makes this a prefix match, so SMI matches SMITH; both names are
                ' uppercased before they are bound.
                command.Parameters.Add("@plname", lname & "%")
            End If
            If Not fname = "" Then
                searchQry &= " and patient_fname like @pfname"
                command.Parameters.Add("@pfname", fname & "%")
            End If
        End If

        Dim conn As New FbConnection(PatientDBLayer.connStr)
        Dim tx As FbTransaction = Nothing

        Try
            conn.Open()
            tx = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "ReadPatient")
            command.CommandText = searchQry
            command.Connection = conn
            command.Transaction = tx
            Dim rdr As FbDataReader = command.ExecuteReader

            While rdr.Read
                pat = New Patient(CInt(rdr.Item("patient_id")))
                setPatientDetails(rdr, pat, False)
                ' Called only after setPatientDetails has filled every field, so any dirty state
                ' left by that filling is reset.
                pat.clearDirty()
                lst.Add(pat)
            End While
            tx.Commit()
            conn.Close()
        Catch ex As Exception

            ' tx is still Nothing if Open or BeginTransaction failed, so a rollback is tried only
            ' once a transaction exists; the exception is rethrown after the connection is closed.
            If Not tx Is Nothing Then
                tx.Rollback()
            End If
            If Not conn Is Nothing Then
                conn.Close()
            End If
            Throw
        End Try
        Return lst
    End Function

    ''' <summary>
    ''' Copies one reader row into p, and the reader must supply every column named here, as
    ''' baseSearchQry does. The detail argument is not read in this method.
    ''' </summary>
    Friend Shared Sub setPatientDetails(ByVal reader As IDataReader, ByVal p As Patient, Optional ByVal detail As Boolean = False)

        p.name.lastName = DBtoString(reader("patient_lname"))
        p.name.firstName = DBtoString(reader("patient_fname"))
        p.name.middleInitial = DBtoString(reader("patient_mi"))
        p.name.title = DBtoString(reader("patient_title"))
        p.name.prefName = DBtoString(reader("patient_pref_name"))
        p.DOB = DBToDate(reader("patient_dob"))
        p.medicare = DBtoString(reader("patient_medicare"))
        p.medicareExt = DBtoString(reader("PATIENT_MEDICARE_EXT"))
        ' A null family_id becomes -1 instead of being passed to DBToInt.
        If Not reader.IsDBNull(reader.GetOrdinal("family_id")) Then
            p.FamilyID = DBToInt(reader, "family_id", False)
        Else
            p.FamilyID = -1
        End If

        p.IsHead = DBToBool(reader("PATIENT_FAMILY_HEAD"))
        p.sex = reader("patient_sex").ToString
        ' The row stores an active flag, but Patient keeps its inverse.
        p.isInactive = Not DBToBool(reader("PATIENT_ACTIVE").ToString)
        p.Deceased = DBToBool(reader("PATIENT_DECEASED").ToString)
        p.fileNo = DBtoString(reader("PATIENT_FILE_NUMBER"))
        p.PatientNumber = DBToInt(reader, "PATIENT_NUMBER", False)
        p.DNACount = DBToInt(reader, "PATIENT_APP_DNA", False)
        p.APPCount = DBToInt(reader, "PATIENT_APP_COUNT", False)
        p.PatientBillType = DBtoString(reader("PATIENT_BILLING_TYPE"))
        p.PatientAgencyCode = DBtoString(reader("PATIENT_BILL_AGENCY_CODE"))

        Dim remindDate As Date = DBToDate(reader("PATIENT_NEXT_INCOMP_REMIND_DATE"))
        ' Reminders count as current when the next reminder date is today or earlier: yesterday
        ' gives True and tomorrow gives False. The time of day is dropped on both sides.
        p.setHasCurrentReminders(remindDate.Date <= Today.Date)

        p.NextOfKin = DBtoString(reader("PATIENT_NEXTOFKIN"))
        p.NextOfKinPhone = DBtoString(reader("PATIENT_NEXTOFKIN_PHONE"))

    End Sub
    Public Shared ReadOnly Property connStr() As String
        Get
            ' The database path comes from frmCorrPatient.DBPath when the string is built, so it
            ' must be set before any call here. The user and password come from App.config.
            Return ("Connection lifetime=10;Pooling=true;MinPoolSize=0;MaxPoolSize=10;" & _
                    "Database=" & frmCorrPatient.DBPath & ";" & _
                    String.Format(m_connStrPrefix, My.Settings.DBUser, My.Settings.DBPassword) & _
                    "127.0.0.1")
        End Get
    End Property
    Public Shared Sub MergePatient(ByVal correctPat As Patient, ByVal wrongPat As Patient)
        Dim conn As New FbConnection(PatientDBLayer.connStr)
        Dim tx As FbTransaction = Nothing
        Dim lst As ArrayList
        Dim upd, delQry As String
        Dim comm As New FbCommand
        Try
            conn.Open()
            tx = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "MergePatient")
            comm.Connection = conn
            comm.Transaction = tx
            ' Each MergeItem names a table and the columns in it that hold a patient ID, and each
            ' column gets its own update.
            lst = PatientMerger.GetList
            For Each mg As MergeItem In lst
                For Each flname As String In mg.Fields
                    upd = "update " & mg.Table & " set " & flname & " = @correctId where " & flname & " = @wrongId"
                    comm.CommandText = upd
                    ' One command object is reused for every statement, so its parameters are
                    ' cleared before each new set is added.
                    comm.Parameters.Clear()
                    comm.Parameters.Add("@correctId", correctPat.ID)
                    comm.Parameters.Add("@wrongId", wrongPat.ID)
                    comm.ExecuteNonQuery()
                Next
            Next
            ' Rows in this table are deleted for the wrong patient, not moved to the correct one.
            delQry = "delete from PATIENT_S_A_HABIT " & _
                " where PATIENT_ID = @wrongId"
            comm.CommandText = delQry
            comm.Parameters.Clear()
            comm.Parameters.Add("@wrongId", wrongPat.ID)
            comm.ExecuteNonQuery()
            tx.Commit()

        Catch ex As Exception
            If Not tx Is Nothing Then
                tx.Rollback()
            End If
            Throw
        Finally
            ' Runs on both success and failure, so the connection is closed either way.
            If Not conn Is Nothing Then
                conn.Close()
                conn = Nothing
            End If
        End Try

    End Sub

End Class
