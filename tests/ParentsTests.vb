Imports SnpScan.Module1

''' <summary>Generate Data > Parents, then Open Project and Save parents as Hapmap-file.</summary>
Public Class ParentsTests
    ''' <summary>A whole project: genome, architecture with 5 causal loci, and parents.</summary>
    Public Shared Sub MakeProject(nLoci As Integer, nParents As Integer)
        ' 80 and 30 are passed to MakeGenome as bi and ca95; the architecture has 5 causal loci,
        ' 20 % of them rare.
        GenerateTests.MakeGenome(nLoci, 80, 30)
        GenerateTests.MakeArchitecture(5, 20)
        Using f As New frmParents
            f.Show()
            f.TextBox1.Text = nParents
            f.Button1.PerformClick()
        End Using
    End Sub

    Private Shared Function Genotype(file As String) As String()
        ' Drops the two header lines (name and "founder") and leaves one line per locus.
        Return IO.File.ReadAllLines(file).Skip(2).ToArray()
    End Function

    <Fact>
    Public Sub Parents_writes_genotypes_values_and_phenotypes()
        MakeProject(60, 8)
        Dim start = SnpScan.My.MyProject.Forms.frmStart
        Assert.True(start.SimToolStripMenuItem.Enabled And start.AnalyseToolStripMenuItem.Enabled And start.SaveParentsAsHapmapfileToolStripMenuItem.Enabled)
        For n = 1 To 8
            Dim lines = File.ReadAllLines(ProjectDir & "/Parents/P_" & n & ".txt")
            Assert.Equal({"P_" & n, "founder"}, lines.Take(2))
            ' Two header lines plus 60 locus lines.
            Assert.Equal(62, lines.Length)
            Dim g As Double = 0
            For l = 1 To 60
                ' Each locus line holds tab-separated allele indices from 1 to 4.
                Dim wm = lines(l + 1).Split(CChar(vbTab)).Select(Function(x) CInt(x)).ToArray()
                For Each a In wm
                    Assert.True(CDbl(Choose(a, FreAllel_A(l), FreAllel_C(l), FreAllel_G(l), FreAllel_T(l))) > 0)
                    ' Recomputes the genetic value as the sum of the effects of both alleles at
                    ' every causal locus.
                    If selectedLocus(l) = 1 Then g += EffectAllel(l, a)
                Next
            Next
            Assert.Equal(g, genValue_P(n), 9)
            Assert.Equal(genValue_P(n), genValue(n))
            ' The phenotype is MeanFPop plus (g + CorrectGen) × ScaleFTrait plus an environmental
            ' term, expected within three SDEnvir.
            Assert.InRange(Phenotype_P(n) - MeanFPop - (genValue_P(n) + CorrectGen) * ScaleFTrait, -3 * SDEnvir, 3 * SDEnvir)
        Next
        ' CorrectGen is minus the mean parental value, so corrected values are centred on zero.
        Assert.Equal(-Enumerable.Range(1, 8).Average(Function(n) genValue_P(n)), CorrectGen, 9)
        ' Phenotypic variance 10 with heritability 50 %: genetic and environmental SD are Sqrt(5).
        Assert.Equal(Math.Sqrt(5), SDEnvir, 9)
        ' The scaled genetic SD must also be Sqrt(5).
        Assert.Equal(Math.Sqrt(5), StdDev(8, genValue_P) * ScaleFTrait, 9)
        ' The ancestor file has one line for each parent.
        Assert.Equal(8, File.ReadAllLines(ProjectDir & "/main/P_Ancestor_File.txt").Length)
    End Sub

    <Fact>
    Public Sub Open_project_reads_a_generated_project_back()
        MakeProject(40, 5)
        ' Copies the values, then wipes the module state so Open Project has to rebuild it from
        ' the files.
        Dim w = w_cL_P.Clone(), cl = Num_cL.Clone(), g = genValue_P.Clone()
        NumParents = 0 : NumLoci = 0 : ReDim w_cL_P(0, 0), selectedLocus(0), genValue_P(0)
        Using s As New frmStart
            s.Show()
            ' The file dialog is cancelled with logFile already set; a second window would be the
            ' "not in the correct format" message.
            Dim t = Answer(Nothing, Nothing)
            s.OpenProjectToolStripMenuItem.PerformClick()
            ' Still enabled means the second answer was never used, so no format message appeared.
            Assert.True(t.Enabled)
            ' Stops the timer so it cannot answer a window opened later.
            t.Stop()
            Assert.True(s.SimToolStripMenuItem.Enabled And s.SaveParentsAsHapmapfileToolStripMenuItem.Enabled)
        End Using
        Assert.Equal(5, NumParents)
        Assert.Equal(40, NumLoci)
        Assert.Equal(cl, Num_cL)
        Assert.Equal(w, w_cL_P)
        For n = 1 To 5
            Assert.Equal(CDbl(g(n)), genValue_P(n), 9)
        Next
        ' The five causal loci are read back as well.
        Assert.Equal(5, Enumerable.Range(1, 40).Count(Function(l) selectedLocus(l) = 1))
    End Sub

    <Fact>
    Public Sub Save_parents_as_hapmap_matches_the_parent_files()
        MakeProject(30, 4)
        Dim hap = ProjectDir & "/parents.hmp.txt"
        Using s As New frmStart
            s.Show()
            ' The path answers the save dialog and "2" the steps prompt.
            Answer(hap, "2")
            s.SaveParentsAsHapmapfileToolStripMenuItem.PerformClick()
        End Using
        Dim rows = File.ReadAllLines(hap).Select(Function(r) r.TrimEnd(CChar(vbTab)).Split(CChar(vbTab))).ToArray()
        ' A header plus one row per locus.
        Assert.Equal(31, rows.Length)
        Assert.Equal({"rs", "alleles"}, rows(0).Take(2))
        ' Eleven leading columns, then one column for each parent in order.
        Assert.Equal({"P_1", "P_2", "P_3", "P_4"}, rows(0).Skip(11))
        For n = 1 To 4
            Dim g = Genotype(ProjectDir & "/Parents/P_" & n & ".txt")
            For l = 1 To 30
                ' 11 + 4 parents = 15 fields.
                Assert.Equal(15, rows(l).Length)
                Assert.Equal("SNP_" & l, rows(l)(0))
                ' Turns the two allele indices of the parent file into letters, for example "1\t4"
                ' becomes "AT".
                Dim expected = String.Concat(g(l - 1).Split(CChar(vbTab)).Select(Function(c) "ACGT"(CInt(c) - 1)))
                Assert.Equal(expected, rows(l)(10 + n))
            Next
        Next
        ' A cancelled steps prompt gives one part; 20 steps on 30 loci give parts of one locus.
        For Each steps In {Nothing, "20"}
            Using s As New frmStart
                s.Show()
                ' The step answer is appended to the file name, giving "_" for the cancelled case.
                Answer(hap & "_" & steps, steps)
                s.SaveParentsAsHapmapfileToolStripMenuItem.PerformClick()
            End Using
            ' The file must match byte for byte whatever the number of parts.
            Assert.Equal(File.ReadAllLines(hap), File.ReadAllLines(hap & "_" & steps))
        Next
    End Sub
End Class
