''' <summary>
''' Makes the founder population: Parents\P_n.txt genotype files, their genetic values and
''' phenotypes, the causal-loci and ancestor files that Open Project reads.
''' </summary>
Public Class frmParents

    Private Sub frmParents_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Shows the previous number of parents, or 100 when none has been set.
        TextBox1.Text = If(NumParents > 0, NumParents, 100)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If CInt(Val(TextBox1.Text)) <= 0 Then
            MsgBox("The number of parents must be > 0 !")
            Exit Sub
        End If
        NumParents = CInt(Val(TextBox1.Text))
        ' ReDim without Preserve zeroes the genetic values, so the sums built below start from 0
        ' on every run.
        ReDim genValue_P(NumParents), genValue(NumParents), Phenotype_P(NumParents), Module1.Phenotype(NumParents)
        ReDim w_cL_P(NumParents, NumCausalLoci), m_cL_P(NumParents, NumCausalLoci), Num_cL(NumCausalLoci)
        Dim k As Integer = 0
        ' Num_cL lists the causal loci in ascending order. The per-parent loop below counts k the
        ' same way, so column k of w_cL_P and m_cL_P belongs to locus Num_cL(k); the number of
        ' flagged loci must match NumCausalLoci.
        For l As Integer = 1 To NumLoci
            If selectedLocus(l) = 1 Then
                k += 1
                Num_cL(k) = l
            End If
        Next
        Dim dir As String = ProjectDir & "\Parents\"
        My.Computer.FileSystem.CreateDirectory(dir)
        Label2.Text = "Generating parents"
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = NumParents
        Randomize()
        For n As Integer = 1 To NumParents
            FileOpen(1, dir & "P_" & n & ".txt", OpenMode.Output)
            PrintLine(1, "P_" & n)
            PrintLine(1, "founder")
            k = 0
            For l As Integer = 1 To NumLoci
                ' The two alleles of each founder are independent draws from the locus
                ' frequencies, written as one tab-separated pair per locus in locus order.
                Dim w As Integer = DrawAllel(l)
                Dim m As Integer = DrawAllel(l)
                PrintLine(1, w & vbTab & m)
                If selectedLocus(l) = 1 Then
                    k += 1
                    w_cL_P(n, k) = w
                    m_cL_P(n, k) = m
                    ' Only causal loci add to the genetic value, each through both of its alleles.
                    genValue_P(n) += EffectAllel(l, w) + EffectAllel(l, m)
                End If
            Next
            FileClose(1)
            ProgressBar1.Value = n
            Application.DoEvents()
        Next
        ' The trait scale, as TestPedigrees uses it for progenies.
        CorrectGen = -arithMean(NumParents, genValue_P)
        Dim sd As Double = StdDev(NumParents, genValue_P)
        ' With one parent or identical genetic values the standard deviation is 0, and the values
        ' are left unscaled.
        If sd > 0 Then ScaleFTrait = Math.Sqrt(Variance * Heritab / 100) / sd Else ScaleFTrait = 1
        SDEnvir = Math.Sqrt(Variance * ((100 - Heritab) / 100.0))
        For n As Integer = 1 To NumParents
            ' Phenotype is the population mean plus the centred, scaled genetic value plus normal
            ' environmental noise with SD SDEnvir.
            Phenotype_P(n) = MeanFPop + (genValue_P(n) + CorrectGen) * ScaleFTrait + ValueNormDist(0, SDEnvir)
            genValue(n) = genValue_P(n)
            Module1.Phenotype(n) = Phenotype_P(n)
        Next

        File_cl_Parents = ProjectDir & "\main\Parents_Causal_Loci.txt"
        FileOpen(1, File_cl_Parents, OpenMode.Output)
        For n As Integer = 1 To NumParents
            ' Each row holds the parent number, then a locus, allele, allele triple for each
            ' causal locus.
            Dim row As String = CStr(n)
            For c As Integer = 1 To NumCausalLoci
                row = row & vbTab & Num_cL(c) & vbTab & w_cL_P(n, c) & vbTab & m_cL_P(n, c)
            Next
            PrintLine(1, row)
        Next
        FileClose(1)
        ' Founders have no known ancestors.
        P_Ancestor_File = ProjectDir & "\main\P_Ancestor_File.txt"
        FileOpen(1, P_Ancestor_File, OpenMode.Output)
        For n As Integer = 1 To NumParents
            Dim row As String = CStr(n)
            ' Each row gets 100 pairs of zero ancestor entries.
            For k = 1 To 100
                row = row & vbTab & "0" & vbTab & "0"
            Next
            PrintLine(1, row)
        Next
        FileClose(1)
        NumAncestors = NumParents
        NumF1 = 0
        Call SaveLog()
        Label2.Text = ""
        frmStart.SimToolStripMenuItem.Enabled = True
        frmStart.AnalyseToolStripMenuItem.Enabled = True
        frmStart.SaveParentsAsHapmapfileToolStripMenuItem.Enabled = True
        Me.Close()
    End Sub

    ''' <summary>Allele code 1-4 (A, C, G, T) drawn from the locus's allele frequencies.</summary>
    Private Function DrawAllel(l As Integer) As Integer
        ' Walks the cumulative frequencies: with A 0.9 and C 0.1, a draw of 0.93 leaves 0.03 after
        ' A and goes negative at C, so C is returned.
        Dim r As Double = Rnd()
        Dim fre() As Decimal = {0, FreAllel_A(l), FreAllel_C(l), FreAllel_G(l), FreAllel_T(l)}
        Dim a As Integer = 4
        For i As Integer = 1 To 3
            r -= fre(i)
            If r < 0 Then
                a = i
                Exit For
            End If
        Next
        ' Rounding may leave r just above 0 at a locus without T: the last present allele is taken.
        Do While fre(a) = 0
            a -= 1
        Loop
        Return a
    End Function
End Class
