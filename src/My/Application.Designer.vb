Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PatientMerge.frmCorrPatient
        End Sub
    End Class
End Namespace
