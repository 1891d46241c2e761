''' <summary>
''' Merges one duplicate patient record into another, chosen through a search grid. A search fills
''' GridEX1 with patients; the first double-clicked row becomes the patient to keep and the second
''' becomes the one merged away. mMode records the step (0 none chosen, 1 kept patient chosen, 2
''' both chosen), and Restart resets it to 0. Merge then asks for three confirmations before calling
''' PatientDBLayer.MergePatient and closing. On load, the data path is read from the registry and
''' inactive rows are highlighted.
''' </summary>
Public Class frmCorrPatient

    Public DBPath As String

    Dim mMode As Integer = 0
    Dim mCorrectPat As Patient
    Dim mWrongPat As Patient

    Private Sub LoadConfig()
         
        Try
            Dim key As Microsoft.Win32.RegistryKey
            ' OpenSubKey returns Nothing when the key is absent, so DBPath stays Nothing; Trim of
            ' Nothing gives an empty string, so the message below still shows.
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\OBROVIK")
            If Not key Is Nothing Then
                DBPath = CStr(key.GetValue("DBPath"))
            End If
            If Trim(DBPath) = "" Then
                MsgBox("Could not find data path ")
            End If
        Catch ex As Exception
            MsgBox("Could not find data path " & ex.Message)
        End Try
        

    End Sub

    Private Sub frmCorrPatient_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadConfig()
        setGridex()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim lst As ArrayList = PatientDBLayer.Search(TextBox1.Text)
        GridEX1.DataSource = lst
    End Sub

    Private Sub setGridex()
        ' Rows whose Isinactive column equals True are drawn black on light cyan.
        Dim fc1 As New Janus.Windows.GridEX.GridEXFormatCondition(Me.GridEX1.RootTable.Columns("Isinactive"), Janus.Windows.GridEX.ConditionOperator.Equal, Janus.Windows.GridEX.InheritableBoolean.True)
        fc1.FormatStyle.ForeColor = Color.Black
        fc1.FormatStyle.BackColor = Color.LightCyan
        ' Add the condition to the RootTable.FormatConditions collection.
        Me.GridEX1.RootTable.FormatConditions.Add(fc1)
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick

        ' The current row may have no data object or a non-Patient one, so both are checked before
        ' selecting.
        Dim grow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow
        If Not grow Is Nothing AndAlso Not grow.DataRow Is Nothing Then
            If TypeOf grow.DataRow Is Patient Then
                selectPat(DirectCast(grow.DataRow, Patient))
                
            End If
        End If
    End Sub

    Private Sub selectPat(ByVal pat As Patient)
        ' In step 2, double-clicks are ignored, so Restart is the only way to change either pick.
        ' In step 1, the kept patient cannot be picked again as its own duplicate.
        If mMode = 0 Then
            setCorrectPat(pat)
        ElseIf mMode = 1 AndAlso pat.ID <> mCorrectPat.ID Then
            setWrongPat(pat)
        End If
    End Sub

    Private Sub setCorrectPat(ByVal pat As Patient)
        mCorrectPat = pat

        ' A Nothing patient clears the field but leaves the step and labels unchanged.
        If Not pat Is Nothing Then
            lblCorrectPatient.Text = GetPatDetail(pat)
            lblHeading.Text = "Choose The Patient to Merge (All data will be deleted)"
            mMode = 1
        End If
    End Sub

    Private Sub setWrongPat(ByVal pat As Patient)
        mWrongPat = pat
        If Not pat Is Nothing Then
            lblWrongPatient.Text = GetPatDetail(pat)
            lblHeading.Text = "Ready to merge"
            mMode = 2
        End If

    End Sub

    Public Shared Function GetPatDetail(ByVal pat As Patient) As String
        ' The escaped slashes keep "/" whatever the culture, so a birth date of 5 March 1990 shows
        ' as 05/03/1990.
        Return (pat.GetPatientName(pat, False) & " (" & pat.sex & ") DOB:" & pat.DOB.ToString("dd\/MM\/yyyy") & " Patient Number: " & pat.PatientNumber)
    End Function

    Private Sub btnRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestart.Click
        mMode = 0
        mCorrectPat = Nothing
        mWrongPat = Nothing
        lblHeading.Text = "Choose The Correct Patient (This will be kept after Merge)"
        lblCorrectPatient.Text = ""
        lblWrongPatient.Text = ""
    End Sub

    Private Sub btnMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMerge.Click
        ' Step 2 is reached only after both patients have been set to non-Nothing values.
        If mMode = 2 Then
            ' Declining any of the three prompts leaves both picks and the step as they are.
            If MsgBox("Are you sure you want to merge all data from " & vbCrLf & lblWrongPatient.Text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If MsgBox("All data will be merged into " & vbCrLf & lblCorrectPatient.Text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    If MsgBox("Once merged it cannot be undone. Are you sure ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' The kept patient is passed first and the one merged away second;
                        ' swapping them would merge in the wrong direction.
                        PatientDBLayer.MergePatient(mCorrectPat, mWrongPat)
                        MsgBox("Done")
                        Close()
                    End If
                End If
            End If

        Else
            MsgBox("Please select the patients")
        End If

    End Sub
End Class
