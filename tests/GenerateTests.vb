Imports SnpScan.Module1

''' <summary>Issues 3 to 5: the Generate Data menu, step by step, as a user runs it.</summary>
Public Class GenerateTests
    ''' <summary>New Project's fields, then Chromosomes + Alleles with the given percentages.</summary>
    Public Shared Sub MakeGenome(nLoci As Integer, bi As Integer, ca95 As Integer)
        ProjectDir = NewFolder()
        ProjectName = "Test"
        Directory.CreateDirectory(ProjectDir & "/main")
        NameGenomeFile = ProjectDir & "\main\Chromosome_allele_file.txt"
        logFile = ProjectDir & "\main\LogFile.txt"
        NumLoci = 0 : NumParents = 0 : NumGen = 0
        Using f As New frmChromAlleles
            f.Show()
            f.TextBox1.Text = "3" : f.TextBox2.Text = nLoci
            f.TextBox5.Text = bi : f.TextBox6.Text = 100 - bi : f.TextBox7.Text = "0"
            f.TextBox8.Text = ca95 : f.TextBox9.Text = "0" : f.TextBox10.Text = "0"
            f.Button1.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub Chromosomes_and_alleles_writes_the_genome_that_ReadGenome_reads()
        MakeGenome(100, 100, 100)
        Assert.True(SnpScan.My.MyProject.Forms.frmStart.GeneticArchitectureOfTraitToolStripMenuItem.Enabled)
        NumLoci = 0 : ReDim FreAllel_A(0)
        Using s As New frmStart
            CallPrivate(s, "ReadGenome", NameGenomeFile)
        End Using
        Assert.Equal(100, NumLoci)
        Assert.Equal(3, NumChrom)
        Assert.Equal("SNP_100", NamLocus(100))
        Assert.Equal(1, ChromLocus(1))
        Assert.Equal(3, ChromLocus(100))
        Assert.True(PosLocus(2) > PosLocus(1))
        For i = 1 To 100
            Dim fre = {FreAllel_A(i), FreAllel_C(i), FreAllel_G(i), FreAllel_T(i)}
            Assert.Equal(1D, fre.Sum())
            Assert.Equal(2, fre.Count(Function(x) x > 0))
            Assert.InRange(fre.Max(), 0.949D, 0.951D)
        Next
        Assert.Equal("100", File.ReadAllLines(logFile)(4))
    End Sub

    <Fact>
    Public Sub Chromosomes_and_alleles_refuses_bad_input()
        ProjectDir = NewFolder()
        NameGenomeFile = ProjectDir & "\genome.txt"
        Using f As New frmChromAlleles
            f.Show()
            f.TextBox2.Text = "0"
            Dim t = Answer(Nothing)
            f.Button1.PerformClick()
            Assert.False(t.Enabled)
            f.TextBox2.Text = "50" : f.TextBox5.Text = "90" : f.TextBox6.Text = "20"
            t = Answer(Nothing)
            f.Button1.PerformClick()
            Assert.False(t.Enabled)
            Assert.True(f.Visible)
        End Using
        Assert.False(File.Exists(NameGenomeFile))
    End Sub
End Class
