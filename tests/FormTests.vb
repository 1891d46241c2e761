''' <summary>
''' Drives frmCorrPatient as a user would. Before each test it loads two SMITH patients, restarts
''' the form and searches. Tests then double-click grid rows to pick the kept patient and the
''' duplicate, and read the labels and row colours.
''' </summary>
<TestFixture>
Public Class FormTests
    Private f As frmCorrPatient

    <SetUp>
    Public Sub SearchSmiths()
        Reset({1, "SMITH", "JOHN", "1"}, {2, "SMITH", "JON", "0"})
        f = LoadedForm()
        f.btnRestart.PerformClick()
        f.TextBox1.Text = "smith"
        f.btnSearch.PerformClick()
    End Sub

    Private Function RowOf(ByVal id As Integer) As DataGridViewRow
        For Each row As DataGridViewRow In f.GridEX1.Rows
            If DirectCast(row.DataBoundItem, Patient).ID = id Then Return row
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The protected OnDoubleClick is called through reflection so the grid raises DoubleClick as
    ''' if a user had clicked the current row.
    ''' </summary>
    Private Function DoubleClick(ByVal id As Integer) As Patient
        f.GridEX1.CurrentCell = RowOf(id).Cells(0)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.GridEX1, {EventArgs.Empty})
        Return RowOf(id).DataBoundItem
    End Function

    <Test>
    Public Sub DoubleClicks_PickKeptThenDuplicate_RestartClears()
        Dim kept As Patient = DoubleClick(1)
        ' A second click on the kept patient does not make it the duplicate too.
        DoubleClick(1)
        Assert.AreEqual("", f.lblWrongPatient.Text)
        Assert.AreEqual(frmCorrPatient.GetPatDetail(kept), f.lblCorrectPatient.Text)
        Assert.AreEqual("Choose The Patient to Merge (All data will be deleted)", f.lblHeading.Text)
        Dim dup As Patient = DoubleClick(2)
        Assert.AreEqual(frmCorrPatient.GetPatDetail(dup), f.lblWrongPatient.Text)
        Assert.AreEqual("Ready to merge", f.lblHeading.Text)
        ' Once both patients are chosen, further clicks change neither.
        DoubleClick(1)
        Assert.AreEqual(frmCorrPatient.GetPatDetail(dup), f.lblWrongPatient.Text)
        Assert.AreEqual(frmCorrPatient.GetPatDetail(kept), f.lblCorrectPatient.Text)
        f.btnRestart.PerformClick()
        Assert.AreEqual("", f.lblCorrectPatient.Text & f.lblWrongPatient.Text)
        Assert.AreEqual("Choose The Correct Patient (This will be kept after Merge)", f.lblHeading.Text)
    End Sub

    <Test>
    Public Sub InactivePatientRowIsLightCyan()
        ' Patient 2 was added inactive, and InheritedStyle shows the colour the grid applied to
        ' that row.
        Assert.AreEqual(Color.LightCyan, RowOf(2).InheritedStyle.BackColor)
        Assert.AreNotEqual(Color.LightCyan, RowOf(1).InheritedStyle.BackColor)
    End Sub
End Class
