Imports SnpScan.Module1

''' <summary>Forward Simulation, promoting the last generation and the offspring export.</summary>
Public Class SimulationTests
    ''' <summary>Opens the Forward Simulation window on the current project and sets its boxes.</summary>
    Public Shared Function OpenSim(generations As Integer, individuals As Integer, percentW As Integer, percentM As Integer) As frmSim
        ' Clears the generation, repetition and selection counters so each window starts a new
        ' run.
        NumGen = 0 : NumRep = 0 : optNoSelection = 0
        Dim f As New frmSim
        f.Show()
        ' The generation count goes into both TextBox1 and TextBox4.
        f.TextBox1.Text = generations : f.TextBox4.Text = generations : f.TextBox2.Text = individuals
        f.TextBox3.Text = percentW : f.TextBox8.Text = percentM : f.TextBox5.Text = "5"
        Return f
    End Function

    <Fact>
    Public Sub Selection_on_the_phenotype_raises_the_mean()
        ParentsTests.MakeProject(60, 20)
        Dim parentsMean = Enumerable.Range(1, 20).Average(Function(n) Phenotype_P(n))
        Using f = OpenSim(4, 20, 10, 10)
            ' CheckBox1 is the first direction; Selection_follows_direction_and_percentages shows
            ' that it takes the highest phenotypes first.
            f.CheckBox5.Checked = True
            f.CheckBox1.Checked = True
            f.Button1.PerformClick()
            Assert.Equal("F4", f.TextBox11.Text)
            ' Button2 appears after a run; Last_generation_becomes_the_parents_of_the_project uses
            ' it to promote the last generation.
            Assert.True(f.Button2.Visible)
            Assert.True(CDbl(f.TextBox16.Text) > 0)
        End Using
        For g = 1 To 4
            ' One file per individual in each generation folder.
            Assert.Equal(20, Directory.GetFiles(ProjectDir & "/F" & g).Length)
        Next
        Dim rec = File.ReadAllLines(ProjectDir & "/main/Selection_record.txt")
        ' A header plus one row for each of the four generations.
        Assert.Equal(5, rec.Length)
        ' The third column of the last generation must be above the parents' mean phenotype.
        Assert.True(CDbl(rec(4).Split(CChar(vbTab))(2)) > parentsMean)
        Assert.Equal(5, File.ReadAllLines(ProjectDir & "/main/Allele_frequencies.txt").Length)
        Assert.True(SnpScan.My.MyProject.Forms.frmStart.SaveOffspringAsHapmapfileToolStripMenuItem.Enabled)
        ' The 32nd log line holds the number of generations.
        Assert.Equal("4", File.ReadAllLines(logFile)(31))
    End Sub

    <Theory>
    <InlineData(2)>
    <InlineData(3)>
    <InlineData(4)>
    <InlineData(5)>
    Public Sub Each_selection_method_makes_its_generations(method As Integer)
        ParentsTests.MakeProject(40, 10)
        ' Method 4 uses the effects the GWAS window estimates; here the true ones.
        IdentifiedLocus = selectedLocus.Select(Function(x) CInt(x)).ToArray()
        Effects_Ident_Loci = EffectAllel.Clone()
        Using f = OpenSim(2, 12, 30, 30)
            f.TextBox7.Text = "40"
            ' Methods 2 to 5 map to CheckBox6 to CheckBox9.
            CType(f.Controls.Find("CheckBox" & (method + 4), True)(0), CheckBox).Checked = True
            ' Only method 3 opens a window that has to be dismissed.
            If method = 3 Then Answer(Nothing)
            f.Button1.PerformClick()
            Assert.Equal("F2", f.TextBox11.Text)
        End Using
        Assert.Equal(12, Directory.GetFiles(ProjectDir & "/F2").Length)
        Assert.Equal(3, File.ReadAllLines(ProjectDir & "/main/Selection_record.txt").Length)
        ' 10 parents plus 12 progeny give 22 pedigree lines.
        If method = 2 Then Assert.Equal(10 + 12, File.ReadAllLines(ProjectDir & "/main/Pedigree_test.txt").Length)
        ' Progenies differ by Mendelian sampling and the environment: variance 10, heritability 50 %.
        If method = 2 Then Assert.InRange(File.ReadAllLines(ProjectDir & "/main/Pedigree_test.txt").Average(Function(r) CDbl(r.Split(CChar(vbTab))(8))), 1.0, 4.0)
    End Sub

    <Fact>
    Public Sub Mean_SD_gives_back_the_mean_and_the_population_sd()
        Dim m, sd As Double
        ' Only elements 1 to 4 (1, 2, 3, 6) count, so the mean is 3; squared deviations 4 + 1 + 0
        ' + 9 = 14, divided by 4 gives 3.5.
        Mean_SD(4, {0, 1, 2, 3, 6}, m, sd)
        Assert.Equal(3.0, m)
        Assert.Equal(Math.Sqrt(3.5), sd, 9)
    End Sub

    <Fact>
    Public Sub Selection_follows_direction_and_percentages()
        ParentsTests.MakeProject(30, 10)
        ' Parents sorted by ascending phenotype.
        Dim order = Enumerable.Range(1, 10).OrderBy(Function(n) Phenotype_P(n)).ToArray()
        Dim mean = Enumerable.Range(1, 10).Average(Function(n) Phenotype_P(n))
        Dim closest = Enumerable.Range(1, 10).OrderBy(Function(n) Math.Abs(Phenotype_P(n) - mean)).ToArray()
        ' Expected ranking for directions 1, 2 and 3: highest first, lowest first, and closest to
        ' the mean.
        Dim expect = {order.Reverse().ToArray(), order, closest}
        For d = 1 To 4
            ' 20 % and 10 % of 10 parents leave 2 and 1 parents, so the 40 offspring can have only
            ' those as parents.
            Using f = OpenSim(1, 40, 20, 10)
                f.CheckBox5.Checked = True
                CType(f.Controls.Find("CheckBox" & d, True)(0), CheckBox).Checked = True
                f.Button1.PerformClick()
            End Using
            ' Collects the distinct parents recorded for all 40 offspring in generation 1.
            Dim w = Enumerable.Range(1, 40).Select(Function(j) F_An_w(j, 1)).Distinct().ToArray()
            Dim m = Enumerable.Range(1, 40).Select(Function(j) F_An_m(j, 1)).Distinct().ToArray()
            If d <= 3 Then
                Assert.Subset(expect(d - 1).Take(2).ToHashSet(), w.ToHashSet())
                Assert.Equal({expect(d - 1)(0)}, m)
            Else
                ' Direction 4 must draw on more parents than the ranked directions do.
                Assert.True(w.Length > 2 And m.Length > 1)
            End If
        Next
        ' Zero generations must be refused with a message.
        Using f = OpenSim(0, 10, 10, 10)
            Dim t = Answer(Nothing)
            f.Button1.PerformClick()
            Assert.False(t.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Last_generation_becomes_the_parents_of_the_project()
        ParentsTests.MakeProject(30, 6)
        Using f = OpenSim(2, 8, 50, 50)
            f.CheckBox5.Checked = True
            f.Button1.PerformClick()
            ' Promotes the last generation to the parents of the project.
            f.Button2.PerformClick()
        End Using
        ' Keeps the alleles at the causal loci of the last generation before the project is
        ' reopened.
        Dim w = w_cL.Clone(), m = m_cL.Clone()
        ' The eighth F2 individual becomes parent 8 unchanged.
        Assert.Equal(File.ReadAllText(ProjectDir & "/F2/F2_8.txt"), File.ReadAllText(ProjectDir & "/Parents/P_8.txt"))
        NumParents = 0
        Using s As New frmStart
            s.Show()
            Dim t = Answer(Nothing, Nothing)
            s.OpenProjectToolStripMenuItem.PerformClick()
            Assert.True(t.Enabled)
            t.Stop()
        End Using
        Assert.Equal(8, NumParents)
        For n = 1 To 8
            For c = 1 To NumCausalLoci
                ' Reopening must load the promoted individuals' causal-locus alleles as the
                ' parents' own.
                Assert.Equal(w(n, c), w_cL_P(n, c))
                Assert.Equal(m(n, c), m_cL_P(n, c))
            Next
        Next
    End Sub

    <Fact>
    Public Sub Save_offspring_as_hapmap_has_a_column_per_individual()
        ParentsTests.MakeProject(20, 4)
        Using f = OpenSim(2, 7, 50, 50)
            f.CheckBox9.Checked = True
            f.Button1.PerformClick()
        End Using
        Dim hap = ProjectDir & "/f2.hmp.txt"
        Using s As New frmStart
            s.Show()
            ' Answers the generation prompt, then the save dialog, then one step.
            Answer("2", hap, "1")
            s.SaveOffspringAsHapmapfileToolStripMenuItem.PerformClick()
        End Using
        Dim rows = File.ReadAllLines(hap).Select(Function(r) r.TrimEnd(CChar(vbTab)).Split(CChar(vbTab))).ToArray()
        ' A header plus 20 loci; the last header column names the seventh F2 individual.
        Assert.Equal(21, rows.Length)
        Assert.Equal("F2_7", rows(0).Last())
        Dim g = File.ReadAllLines(ProjectDir & "/F2/F2_7.txt")
        For l = 1 To 20
            ' 11 leading columns plus 7 individuals = 18.
            Assert.Equal(18, rows(l).Length)
            ' Genotype lines follow two header lines, so locus l is at g(l + 1).
            Assert.Equal(String.Concat(g(l + 1).Split(CChar(vbTab)).Select(Function(c) "ACGT"(CInt(c) - 1))), rows(l)(17))
        Next
        Using s As New frmStart
            s.Show()
            ' Twenty steps on twenty loci must produce the same file.
            Answer("2", hap & "20", "20")
            s.SaveOffspringAsHapmapfileToolStripMenuItem.PerformClick()
            ' A cancelled generation prompt ends the export.
            Dim t = Answer(Nothing, Nothing)
            s.SaveOffspringAsHapmapfileToolStripMenuItem.PerformClick()
            ' The second answer is never used, so no window follows the cancelled prompt.
            Assert.True(t.Enabled)
            t.Stop()
        End Using
        Assert.Equal(File.ReadAllLines(hap), File.ReadAllLines(hap & "20"))
    End Sub
End Class
