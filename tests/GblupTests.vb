Imports SnpScan.Module1

''' <summary>Forward Simulation with genomic BLUP, through R and the rrBLUP stand-in.</summary>
Public Class GblupTests
    <Theory>
    <InlineData(10)>
    <InlineData(13)>
    Public Sub Genomic_BLUP_runs_R_and_records_its_accuracy(checkBox As Integer)
        ' Builds a project with 150 loci and 30 parents, five of them causal.
        ParentsTests.MakeProject(150, 30)
        Dim acc() As Double
        Using f = SimulationTests.OpenSim(3, 30, 30, 30)
            f.TextBox21.Text = "100"
            ' The two data rows tick CheckBox10 or CheckBox13, and every check below must hold for
            ' both.
            CType(f.Controls.Find("CheckBox" & checkBox, True)(0), CheckBox).Checked = True
            f.Button1.PerformClick()
            ' Skips the header and reads the ninth column, which holds the accuracy; three
            ' generations give three rows.
            acc = File.ReadAllLines(ProjectDir & "/main/Selection_record.txt").Skip(1).Select(Function(r) CDbl(r.Split(CChar(vbTab))(8))).ToArray()
            f.CheckBox5.Checked = True : f.Button1.PerformClick()
            ' After the rerun with CheckBox5 ticked, the same column must read "0" on every row.
            Assert.All(File.ReadAllLines(ProjectDir & "/main/Selection_record.txt").Skip(1), Sub(r) Assert.Equal("0", r.Split(CChar(vbTab))(8)))
        End Using
        Assert.True(File.Exists(ProjectDir & "/R/output.txt"))
        ' The "100" typed into TextBox21 must come back as exactly 100 loci flagged 1 in
        ' SNPselectedgBLUP.
        Assert.Equal(100, SNPselectedgBLUP.Count(Function(x) x = 1))
        Assert.Equal(3, acc.Length)
        Assert.All(acc, Sub(a) Assert.InRange(a, -1.0, 1.0))
        ' More than one distinct value shows the accuracy is computed per generation, not fixed.
        Assert.True(acc.Distinct().Count() > 1)
    End Sub

    <Fact>
    Public Sub Genomic_BLUP_takes_more_individuals_than_parents_and_stops_when_R_fails()
        ParentsTests.MakeProject(150, 30)
        Using f = SimulationTests.OpenSim(2, 40, 30, 30)
            f.TextBox21.Text = "100"
            f.CheckBox10.Checked = True
            f.Button1.PerformClick()
            Assert.Equal("F2", f.TextBox11.Text)
            ' The header plus one row for each of the two generations.
            Assert.Equal(3, File.ReadAllLines(ProjectDir & "/main/Selection_record.txt").Length)
            ' An R program that ends without output.txt stops the run with a message.
            f.TextBox22.Text = "false"
            ' t.Enabled turning False shows the timer used its single answer, so a message window
            ' did open.
            Dim t = Answer(Nothing)
            f.Button1.PerformClick()
            Assert.False(t.Enabled)
        End Using
        ' A failed run leaves the record with its header line only.
        Assert.Single(File.ReadAllLines(ProjectDir & "/main/Selection_record.txt"))
    End Sub
End Class
