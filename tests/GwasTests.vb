Imports SnpScan.Module1

''' <summary>Analyse > GWAS, with TASSEL-format files written for the test.</summary>
Public Class GwasTests
    ''' <summary>
    ''' Filled by MakeProject and shared by the file builders, so the statistics and effects files
    ''' agree on which loci are hits.
    ''' </summary>
    Private Shared causal As Integer(), falsePos As Integer()

    ''' <summary>A project with 5 causal loci; loci 1 and 2 (not causal) are the false positives.</summary>
    Private Shared Sub MakeProject()
        ParentsTests.MakeProject(60, 10)
        ' Loci flagged 1 in selectedLocus are the causal ones; the project has five of them.
        causal = Enumerable.Range(1, 60).Where(Function(l) selectedLocus(l) = 1).ToArray()
        ' The first two loci that are not causal become the planted false positives.
        falsePos = Enumerable.Range(1, 60).Where(Function(l) selectedLocus(l) <> 1).Take(2).ToArray()
    End Sub

    ''' <summary>GLM statistics: column 7 marker R², column 9 p-value.</summary>
    Private Shared Function GlmStats() As String
        Dim f = ProjectDir & "/glm_stats.txt"
        Dim rows As New List(Of String) From {"Trait" & vbTab & "Marker" & vbTab & "Chr" & vbTab & "Pos" & vbTab & "marker_F" & vbTab & "p" & vbTab & "marker_Rsq" & vbTab & "add_F" & vbTab & "add_p" & vbTab & "dom_F" & vbTab & "dom_p" & vbTab & "marker_df" & vbTab & "marker_MS" & vbTab & "error_df" & vbTab & "error_MS" & vbTab & "model_df" & vbTab & "model_MS" & vbTab & "minorObs"}
        For l = 1 To 60
            Dim hit = causal.Contains(l) Or falsePos.Contains(l)
            ' R² is 0.1 for causal loci, 0.02 for false positives and 0.001 elsewhere, so the sums
            ' checked in the tests identify which loci were counted.
            Dim r2 = If(causal.Contains(l), "0.1", If(hit, "0.02", "0.001"))
            ' At the threshold of 6 set in OpenGwas, p = 1.0E-8 (-log10 = 8) is significant and p
            ' = 0.5 is not, so 7 loci are hits.
            Dim p = If(hit, "1.0E-8", "0.5")
            ' Eighteen fields to match the header; p goes into both the p and add_p columns.
            rows.Add(String.Join(vbTab, {"Trait1", "SNP_" & l, ChromLocus(l), PosLocus(l), "3.5", p, r2, "3.5", p, "1.2", "0.3", "2", "4.1", "97", "1.3", "3", "2.2", "12"}))
        Next
        File.WriteAllLines(f, rows)
        Return f
    End Function

    ''' <summary>GLM allele effects: one row per present allele, column 7 the estimate (twice the effect).</summary>
    Private Shared Function GlmEffects() As String
        Dim f = ProjectDir & "/glm_effects.txt"
        Dim rows As New List(Of String) From {"Trait" & vbTab & "Marker" & vbTab & "Chr" & vbTab & "Pos" & vbTab & "Obs" & vbTab & "Allele" & vbTab & "Estimate" & vbTab & "Addend"}
        ' Effect rows exist only for the seven hit loci, in ascending order.
        For Each l In causal.Concat(falsePos).OrderBy(Function(x) x)
            For a = 1 To 4
                ' Alleles with zero frequency get no row, as in a real effects file.
                If CDbl(Choose(a, FreAllel_A(l), FreAllel_C(l), FreAllel_G(l), FreAllel_T(l))) = 0 Then Continue For
                ' Causal estimates are twice the true effect, so halving them gives the effect
                ' exactly; false positives get 0.3 times the allele index.
                Dim est = If(causal.Contains(l), 2 * EffectAllel(l, a), 0.3 * a)
                ' "ACGT"(a - 1) turns the index into its letter, and the "R" format lets the value
                ' parse back without loss.
                rows.Add(String.Join(vbTab, {"Trait1", "SNP_" & l, ChromLocus(l), PosLocus(l), "50", "ACGT"(a - 1), est.ToString("R"), "1"}))
            Next
        Next
        File.WriteAllLines(f, rows)
        Return f
    End Function

    Private Shared Function OpenGwas() As frmGWAS
        Dim g As New frmGWAS
        g.Show()
        ' A threshold of 6 on the -log10 p-value.
        g.TextBox1.Text = "6"
        Return g
    End Function

    <Fact>
    Public Sub Glm_statistics_give_true_and_false_positives()
        MakeProject()
        Using g = OpenGwas()
            ' Queues the path for the file dialog that the next menu click opens.
            Answer(GlmStats())
            g.ToolStripMenuItem1.PerformClick()
            g.Button1.PerformClick()
            ' 7 loci pass the threshold and 5 of them are causal.
            Assert.Equal("7", g.TextBox2.Text)
            Assert.Equal("5", g.TextBox10.Text)
            ' 5 / 7 = 0.714 true and 2 / 7 = 0.286 false; R² sums to 5 × 0.1 = 0.5 for true hits
            ' and 2 × 0.02 = 0.04 for false ones.
            Assert.Equal(0.714, CDbl(g.TextBox3.Text))
            Assert.Equal(0.286, CDbl(g.TextBox4.Text))
            Assert.Equal(0.5, CDbl(g.TextBox5.Text))
            Assert.Equal(0.04, CDbl(g.TextBox6.Text))
        End Using
    End Sub

    <Fact>
    Public Sub Mlm_statistics_use_column_10_and_skip_None()
        MakeProject()
        Dim f = ProjectDir & "/mlm_stats.txt"
        ' A "None" row straight after the header must be skipped.
        Dim rows As New List(Of String) From {"Trait" & vbTab & "Marker" & vbTab & "Chr" & vbTab & "Pos" & vbTab & "df" & vbTab & "F" & vbTab & "p" & vbTab & "add_effect" & vbTab & "add_F" & vbTab & "add_p" & vbTab & "dom_effect" & vbTab & "dom_F" & vbTab & "dom_p" & vbTab & "errordf" & vbTab & "MarkerR2" & vbTab & "Genetic Var" & vbTab & "Residual Var" & vbTab & "-2LnLikelihood",
                                              "Trait1" & vbTab & "None"}
        For l = 1 To 60
            ' Column 7 holds a small p for every locus: only column 10 may decide.
            Dim p = If(causal.Take(3).Contains(l), "1.0E-9", "0.2")
            rows.Add(String.Join(vbTab, {"Trait1", "SNP_" & l, ChromLocus(l), PosLocus(l), "2", "5.1", "1.0E-9", "0.4", "5.0", p, "0.1", "1.1", "0.3", "95", "0.05", "1.5", "2.5", "300.1"}))
        Next
        ' A "None" row after a significant row counts for nothing.
        rows.Insert(causal(0) + 2, "Trait1" & vbTab & "None")
        File.WriteAllLines(f, rows)
        Using g = OpenGwas()
            Answer(f)
            g.OpenTasselMLMStatisticFileToolStripMenuItem.PerformClick()
            g.Button1.PerformClick()
            ' Three hits, all causal; their column-15 values of 0.05 add up to 0.15.
            Assert.Equal("3", g.TextBox2.Text)
            Assert.Equal("3", g.TextBox10.Text)
            Assert.Equal(0.15, CDbl(g.TextBox5.Text))
        End Using
    End Sub

    <Fact>
    Public Sub Allele_effects_are_compared_and_saved()
        MakeProject()
        Using g = OpenGwas()
            Answer(GlmStats())
            g.ToolStripMenuItem1.PerformClick()
            Answer(GlmEffects())
            g.ToolStripMenuItem2.PerformClick()
            g.Button1.PerformClick()
            Assert.True(g.Button2.Visible)
            Dim t = Answer(Nothing)
            ' With no generation set, Button2 works on the parents and shows a window that Nothing
            ' dismisses.
            g.Button2.PerformClick()
            Assert.False(t.Enabled)
            ' Estimates are exact multiples of the true effects, so both comparisons are expected
            ' to give 1.
            Assert.Equal(1.0, CDbl(g.TextBox7.Text))
            Assert.Equal(1.0, CDbl(g.TextBox11.Text))
            Assert.InRange(CDbl(g.TextBox8.Text), -1.0, 1.0)
            Assert.Equal("Parents", g.TextBox12.Text)
            ' A header plus four alleles for each of the five causal loci.
            Assert.Equal(1 + 5 * 4, File.ReadAllLines(ProjectDir & "/main/out_estimated_allele_effects.csv").Length)
            Dim values = File.ReadAllLines(ProjectDir & "/main/out_genetic_values.csv").Skip(1).Select(Function(r) r.Split(CChar(vbTab))).ToArray()
            Assert.Equal(10, values.Length)
            ' The third row (index 2) holds parent 3, and its second column equals that parent's
            ' true genetic value.
            Assert.Equal(genValue_P(3), CDbl(values(2)(1)), 9)

            Dim saved = ProjectDir & "/effects.txt"
            ' The path answers the save dialog; Nothing answers any window after it.
            Answer(saved, Nothing)
            g.ToolStripMenuItem4.PerformClick()
            Dim rows = File.ReadAllLines(saved).Skip(1).Select(Function(r) r.Split(CChar(vbTab))).ToArray()
            ' One row for each of the seven hit loci.
            Assert.Equal(7, rows.Length)
            For Each r In rows.Where(Function(x) causal.Contains(CInt(x(0))))
                ' Causal loci are flagged "1" in the third column, and the next four columns hold
                ' the halved estimates, equal to the true effects.
                Assert.Equal("1", r(2))
                For a = 1 To 4
                    Assert.Equal(EffectAllel(CInt(r(0)), a), CDbl(r(2 + a)), 9)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Genetic_values_of_a_generation_are_compared()
        MakeProject()
        Using f = SimulationTests.OpenSim(2, 10, 50, 50)
            f.CheckBox9.Checked = True
            f.Button1.PerformClick()
        End Using
        ' Keeps the simulated genetic values so they can be compared with the file written later.
        Dim simulated = genValue.Clone()
        Using g = OpenGwas()
            Answer(GlmStats())
            g.ToolStripMenuItem1.PerformClick()
            Answer(GlmEffects())
            g.ToolStripMenuItem2.PerformClick()
            g.Button1.PerformClick()
            ' A cancelled generation prompt ends in the message; the next run still works.
            Answer(Nothing, Nothing)
            g.Button2.PerformClick()
            ' "2" answers the generation prompt so the comparison runs on F2.
            Answer("2")
            g.Button2.PerformClick()
            Assert.Equal("F 2", g.TextBox12.Text)
            Assert.Equal(1.0, CDbl(g.TextBox11.Text))
        End Using
        Dim values = File.ReadAllLines(ProjectDir & "/main/out_genetic_values.csv").Skip(1).Select(Function(r) CDbl(r.Split(CChar(vbTab))(1))).ToArray()
        For j = 1 To 10
            ' Each row j - 1 of the output file must match individual j of the simulated
            ' generation.
            Assert.Equal(CDbl(simulated(j)), values(j - 1), 9)
        Next
    End Sub

    <Fact>
    Public Sub A_threshold_of_zero_is_refused()
        MakeProject()
        Using g = OpenGwas()
            Answer(GlmStats())
            g.ToolStripMenuItem1.PerformClick()
            For Each bad In {"0", ""}
                g.TextBox1.Text = bad
                Dim t = Answer(Nothing)
                g.Button1.PerformClick()
                Assert.False(t.Enabled)
                ' A refused threshold leaves the hit count empty.
                Assert.Equal("", g.TextBox2.Text)
            Next
        End Using
    End Sub
End Class
