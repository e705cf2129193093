''' <summary>
''' First step of a project: makes the genome file NameGenomeFile, in the format ReadGenome reads,
''' and the genome arrays of Module1.
''' </summary>
Public Class frmChromAlleles

    ''' <summary>
    ''' Defaults are used only while NumLoci is 0, so reopening the form shows the last accepted
    ''' genome settings.
    ''' </summary>
    Private Sub frmChromAlleles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If NumLoci = 0 Then
            NumChrom = 10
            NumLoci = 10000
            GenomeSize = 15
            CrossOver = 1
            FreBiSNPs = 90
            FreTriSNPs = 8
            FreTetraSNPs = 2
            FreCA95 = 30
            FreCA90 = 30
            FreCa50 = 20
        End If
        TextBox1.Text = NumChrom
        TextBox2.Text = NumLoci
        TextBox3.Text = GenomeSize
        TextBox4.Text = CrossOver
        TextBox5.Text = FreBiSNPs
        TextBox6.Text = FreTriSNPs
        TextBox7.Text = FreTetraSNPs
        TextBox8.Text = FreCA95
        TextBox9.Text = FreCA90
        TextBox10.Text = FreCa50
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Val reads the leading number of the text and gives 0 for text that does not start with
        ' one; the checks below reject that 0 for the counts and the genome size.
        Dim nChrom As Integer = CInt(Val(TextBox1.Text))
        Dim nLoci As Integer = CInt(Val(TextBox2.Text))
        Dim bi As Integer = CInt(Val(TextBox5.Text))
        Dim tri As Integer = CInt(Val(TextBox6.Text))
        Dim tetra As Integer = CInt(Val(TextBox7.Text))
        If nChrom <= 0 Or nLoci <= 0 Or Val(TextBox3.Text) <= 0 Then
            MsgBox("The numbers of chromosomes and loci and the genome size must be > 0 !")
            Exit Sub
        End If
        ' Only the SNP-type shares must total 100. The three major-allele classes may total less,
        ' and the rest of each draw falls into the random class.
        If bi + tri + tetra <> 100 Then
            MsgBox("Biallelic, triallelic and tetraallelic SNPs must add up to 100 % !")
            Exit Sub
        End If
        NumChrom = nChrom
        NumLoci = nLoci
        GenomeSize = Val(TextBox3.Text)
        CrossOver = Val(TextBox4.Text)
        FreBiSNPs = bi
        FreTriSNPs = tri
        FreTetraSNPs = tetra
        FreCA95 = CInt(Val(TextBox8.Text))
        FreCA90 = CInt(Val(TextBox9.Text))
        FreCa50 = CInt(Val(TextBox10.Text))

        ReDim FreAllel_A(NumLoci), FreAllel_C(NumLoci), FreAllel_G(NumLoci), FreAllel_T(NumLoci)
        ReDim PosLocus(NumLoci), NamLocus(NumLoci), ChromLocus(NumLoci)
        ' Loci are grouped into chromosomes in file order, as Segregate and NewSeed group them; the
        ' last chromosome takes the remainder.
        Dim perChrom As Integer = CInt(NumLoci / NumChrom)
        If perChrom < 1 Then perChrom = 1
        Dim chromLength As Double = GenomeSize / NumChrom * 100000000.0 '1 Morgan = 100,000,000 bp
        Label11.Text = "Generating loci"
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = NumLoci
        Randomize()
        FileOpen(1, NameGenomeFile, OpenMode.Output)
        PrintLine(1, "Project" & vbTab & ProjectName)
        PrintLine(1, "Folder" & vbTab & ProjectDir)
        PrintLine(1, "Chromosomes" & vbTab & NumChrom)
        PrintLine(1, "Loci" & vbTab & NumLoci)
        For i As Integer = 1 To NumLoci
            ' Min keeps any loci after the last full block on the last chromosome.
            Dim c As Integer = Math.Min((i - 1) \ perChrom + 1, NumChrom)
            Dim first As Integer = (c - 1) * perChrom + 1
            Dim onChrom As Integer = If(c = NumChrom, NumLoci - first + 1, perChrom)
            NamLocus(i) = "SNP_" & i
            ChromLocus(i) = c
            ' Positions are spaced evenly inside the chromosome and never fall at 0 or at its end.
            ' With the defaults each chromosome is 150,000,000 bp and holds 1000 loci, so locus 1
            ' sits at 149,850.
            PosLocus(i) = CInt((i - first + 1) * chromLength / (onChrom + 1))

            Dim r As Double = Rnd() * 100
            ' With the defaults 90/8/2, a draw below 90 gives 2 alleles, a draw from 90 up to 98
            ' gives 3, and 98 or above gives 4.
            Dim nAllel As Integer = If(r < bi, 2, If(r < bi + tri, 3, 4))
            Dim nuc As New List(Of Integer)({1, 2, 3, 4})
            Dim fre(4) As Decimal
            r = Rnd() * 100
            Dim major As Decimal
            If r < FreCA95 Then
                major = 0.95D
            ElseIf r < FreCA95 + FreCA90 Then
                major = 0.9D
            ElseIf r < FreCA95 + FreCA90 + FreCa50 Then
                major = 0.5D
            Else
                ' Draws beyond the three class shares get a major frequency between 0.5 and 1,
                ' rounded to six decimals.
                major = Math.Round(CDec(0.5 + Rnd() * 0.5), 6)
            End If
            ' The other alleles share the rest equally; the major allele takes what rounding leaves.
            Dim minor As Decimal = Math.Round((1D - major) / (nAllel - 1), 6)
            For a As Integer = 1 To nAllel
                ' Each pass takes a random unused nucleotide. The first one drawn gets the major
                ' share and the others the minor share, and nucleotides never drawn keep frequency
                ' 0.
                Dim k As Integer = CInt(Int(Rnd() * nuc.Count))
                fre(nuc(k)) = If(a = 1, 1D - minor * (nAllel - 1), minor)
                nuc.RemoveAt(k)
            Next
            FreAllel_A(i) = fre(1)
            FreAllel_C(i) = fre(2)
            FreAllel_G(i) = fre(3)
            FreAllel_T(i) = fre(4)
            PrintLine(1, NamLocus(i) & vbTab & c & vbTab & PosLocus(i) & vbTab & fre(1) & vbTab & fre(2) & vbTab & fre(3) & vbTab & fre(4))
            ' The progress bar and the message pump run once per 1000 loci.
            If i Mod 1000 = 0 Then
                ProgressBar1.Value = i
                Application.DoEvents()
            End If
        Next
        FileClose(1)
        Label11.Text = ""
        Call SaveLog()
        frmStart.GeneticArchitectureOfTraitToolStripMenuItem.Enabled = True
        Me.Close()
    End Sub
End Class
