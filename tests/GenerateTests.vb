Imports SnpScan.Module1

''' <summary>The Generate Data menu, step by step, as a user runs it.</summary>
Public Class GenerateTests
    ''' <summary>New Project's fields, then Chromosomes + Alleles with the given percentages.</summary>
    Public Shared Sub MakeGenome(nLoci As Integer, bi As Integer, ca95 As Integer)
        ' Every genome goes into a new temporary folder, so files from earlier tests are never
        ' read.
        ProjectDir = NewFolder()
        ProjectName = "Test"
        Directory.CreateDirectory(ProjectDir & "/main")
        NameGenomeFile = ProjectDir & "\main\Chromosome_allele_file.txt"
        logFile = ProjectDir & "\main\LogFile.txt"
        ' Resets the module counters so counts left by a previous test do not carry into this
        ' project.
        NumLoci = 0 : NumParents = 0 : NumGen = 0
        Using f As New frmChromAlleles
            f.Show()
            ' TextBox1 sets the chromosomes (three, checked through NumChrom) and TextBox2 the
            ' loci; TextBox6 takes 100 - bi so the two percentages add to 100.
            f.TextBox1.Text = "3" : f.TextBox2.Text = nLoci
            f.TextBox5.Text = bi : f.TextBox6.Text = 100 - bi : f.TextBox7.Text = "0"
            ' With ca95 at 100, every locus is expected to have a major allele frequency of 0.95.
            f.TextBox8.Text = ca95 : f.TextBox9.Text = "0" : f.TextBox10.Text = "0"
            f.Button1.PerformClick()
        End Using
    End Sub

    ''' <summary>Genetic Architecture of Trait on the current genome, normal effects.</summary>
    Public Shared Sub MakeArchitecture(nCausal As Integer, rarePercent As Integer)
        ' Clears NamTrait so the architecture window starts without a trait name from an earlier
        ' test.
        NamTrait = ""
        Using f As New frmArchitecture
            f.Show()
            ' TextBox5 is the number of causal loci and TextBox9 the share of rare ones; 10 causal
            ' at 50 % gives the 5 rare loci counted below.
            f.TextBox5.Text = nCausal : f.TextBox9.Text = rarePercent
            f.Button1.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub Chromosomes_and_alleles_writes_the_genome_that_ReadGenome_reads()
        MakeGenome(100, 100, 100)
        Assert.True(SnpScan.My.MyProject.Forms.frmStart.GeneticArchitectureOfTraitToolStripMenuItem.Enabled)
        ' Empties the module arrays first, so the values checked below can only come from
        ' ReadGenome.
        NumLoci = 0 : ReDim FreAllel_A(0)
        Using s As New frmStart
            ' ReadGenome is private on frmStart, so it is called through reflection with the file
            ' just written.
            CallPrivate(s, "ReadGenome", NameGenomeFile)
        End Using
        Assert.Equal(100, NumLoci)
        Assert.Equal(3, NumChrom)
        Assert.Equal("SNP_100", NamLocus(100))
        ' Locus 1 lies on chromosome 1 and locus 100 on chromosome 3, so loci are numbered across
        ' the chromosomes in order.
        Assert.Equal(1, ChromLocus(1))
        Assert.Equal(3, ChromLocus(100))
        Assert.True(PosLocus(2) > PosLocus(1))
        For i = 1 To 100
            Dim fre = {FreAllel_A(i), FreAllel_C(i), FreAllel_G(i), FreAllel_T(i)}
            Assert.Equal(1D, fre.Sum())
            ' bi = 100 gives exactly two alleles with a non-zero frequency at each locus.
            Assert.Equal(2, fre.Count(Function(x) x > 0))
            Assert.InRange(fre.Max(), 0.949D, 0.951D)
        Next
        ' The fifth line of the log file records the number of loci.
        Assert.Equal("100", File.ReadAllLines(logFile)(4))
    End Sub

    <Fact>
    Public Sub Chromosomes_and_alleles_refuses_bad_input()
        ProjectDir = NewFolder()
        NameGenomeFile = ProjectDir & "\genome.txt"
        Using f As New frmChromAlleles
            f.Show()
            f.TextBox2.Text = "0"
            ' The message for 0 loci is dismissed; a disabled timer shows that a window took the
            ' answer.
            Dim t = Answer(Nothing)
            f.Button1.PerformClick()
            Assert.False(t.Enabled)
            ' 90 % plus 20 % does not add to 100, so the form must refuse this input too and stay
            ' open.
            f.TextBox2.Text = "50" : f.TextBox5.Text = "90" : f.TextBox6.Text = "20"
            t = Answer(Nothing)
            f.Button1.PerformClick()
            Assert.False(t.Enabled)
            Assert.True(f.Visible)
        End Using
        Assert.False(File.Exists(NameGenomeFile))
    End Sub

    <Fact>
    Public Sub Architecture_writes_the_causal_loci_that_ReadArchitecture_reads()
        MakeGenome(200, 100, 50)
        MakeArchitecture(10, 50)
        Assert.True(SnpScan.My.MyProject.Forms.frmStart.ParentsToolStripMenuItem.Enabled)
        ' Skips the header; the first column of each row is the locus number.
        Dim rows = File.ReadAllLines(FileArchitecture).Skip(1).Select(Function(r) r.Split(CChar(vbTab))).ToArray()
        Assert.Equal(10, rows.Length)
        Dim loci = rows.Select(Function(r) CInt(r(0))).ToArray()
        ' Causal loci must be written in ascending order.
        Assert.Equal(loci.OrderBy(Function(x) x), loci)
        ReDim selectedLocus(0)
        Using s As New frmStart
            CallPrivate(s, "ReadArchitecture", FileArchitecture)
        End Using
        Dim rareLoci = 0
        For Each l In loci
            Assert.Equal(1, selectedLocus(l))
            ' Exactly one of the four alleles at each causal locus carries a non-zero effect.
            Dim effects = Enumerable.Range(1, 4).Where(Function(a) EffectAllel(l, a) <> 0).ToArray()
            Assert.Single(effects)
            ' Choose picks that allele's frequency, with 1 to 4 standing for A, C, G and T.
            Dim p = CDbl(Choose(effects(0), FreAllel_A(l), FreAllel_C(l), FreAllel_G(l), FreAllel_T(l)))
            Assert.Equal(p, FreEffectAllel(l), 6)
            If p <= 0.05 Then rareLoci += 1
        Next
        Assert.Equal(5, rareLoci)
        ' The R2Max shares of the causal loci add up to 1.
        Assert.Equal(1.0, loci.Sum(Function(l) R2Max(l)), 6)
    End Sub

    <Fact>
    Public Sub Architecture_refuses_bad_input()
        MakeGenome(20, 100, 0)
        FileArchitecture = ""
        Using f As New frmArchitecture
            f.Show()
            ' Four refusals: empty TextBox1, 21 causal loci on a 20-locus genome, 0 causal loci,
            ' and 120 %.
            For Each bad In {({"", "5", "50"}), ({"T", "21", "50"}), ({"T", "0", "50"}), ({"T", "5", "120"})}
                f.TextBox1.Text = bad(0) : f.TextBox5.Text = bad(1) : f.TextBox4.Text = bad(2)
                Dim t = Answer(Nothing)
                f.Button1.PerformClick()
                Assert.False(t.Enabled)
            Next
        End Using
        ' None of the refused inputs may set FileArchitecture.
        Assert.Equal("", FileArchitecture)
    End Sub
End Class
