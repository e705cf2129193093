Imports SnpScan.Module1

''' <summary>Issue 7: Forward Simulation with genomic BLUP, through R and the rrBLUP stand-in.</summary>
Public Class GblupTests
    <Theory>
    <InlineData(10)>
    <InlineData(13)>
    Public Sub Genomic_BLUP_runs_R_and_records_its_accuracy(checkBox As Integer)
        ParentsTests.MakeProject(150, 30)
        Dim acc() As Double
        Using f = SimulationTests.OpenSim(3, 30, 30, 30)
            f.TextBox21.Text = "100"
            CType(f.Controls.Find("CheckBox" & checkBox, True)(0), CheckBox).Checked = True
            f.Button1.PerformClick()
            acc = File.ReadAllLines(ProjectDir & "/main/Selection_record.txt").Skip(1).Select(Function(r) CDbl(r.Split(CChar(vbTab))(8))).ToArray()
            f.CheckBox5.Checked = True : f.Button1.PerformClick()
            Assert.All(File.ReadAllLines(ProjectDir & "/main/Selection_record.txt").Skip(1), Sub(r) Assert.Equal("0", r.Split(CChar(vbTab))(8)))
        End Using
        Assert.True(File.Exists(ProjectDir & "/R/output.txt"))
        Assert.Equal(100, SNPselectedgBLUP.Count(Function(x) x = 1))
        Assert.Equal(3, acc.Length)
        Assert.All(acc, Sub(a) Assert.InRange(a, -1.0, 1.0))
        Assert.True(acc.Distinct().Count() > 1)
    End Sub
End Class
