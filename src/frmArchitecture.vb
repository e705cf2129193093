''' <summary>
''' Defines the trait and its causal loci and writes FileArchitecture in the format
''' ReadArchitecture reads.
''' </summary>
Public Class frmArchitecture

    ''' <summary>
    ''' Defaults are filled in only while NamTrait is empty, so opening the form again shows the
    ''' values last accepted by Button1_Click instead of resetting them.
    ''' </summary>
    Private Sub frmArchitecture_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If NamTrait = "" Then
            NamTrait = "Trait1"
            MeanFPop = 100
            Variance = 10
            Heritab = 50
            NumCausalLoci = 20
            optDistEffects = 1
            SDNormEffects = 1
            ExponentLoci = 2
            NullTrait = 0
            PeRareAlleles = 10
        End If
        TextBox1.Text = NamTrait
        TextBox2.Text = MeanFPop
        TextBox3.Text = Variance
        TextBox4.Text = Heritab
        TextBox5.Text = NumCausalLoci
        TextBox6.Text = SDNormEffects
        TextBox7.Text = ExponentLoci
        TextBox8.Text = NullTrait
        TextBox9.Text = PeRareAlleles
        ' Any stored option other than 2 shows as the first box, which matches Button1_Click
        ' storing 1 whenever the second box is unchecked.
        CheckBox1.Checked = (optDistEffects <> 2)
        CheckBox2.Checked = (optDistEffects = 2)
    End Sub

    ''' <summary>
    ''' Checking one box clears the other, but unchecking a box does not check the other, so both
    ''' can end up clear; Button1_Click then stores option 1.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then CheckBox2.Checked = False
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then CheckBox1.Checked = False
    End Sub

    ''' <summary>
    ''' All three checks run before any shared setting is written, so a rejected entry leaves the
    ''' previous trait settings unchanged.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim nCausal As Integer = CInt(Val(TextBox5.Text))
        Dim h As Double = Val(TextBox4.Text)
        If TextBox1.Text.Trim() = "" Then
            MsgBox("The trait needs a name!")
            Exit Sub
        End If
        ' The count cannot exceed NumLoci because each chosen locus is removed from its pool, so
        ' the two pools together can supply at most NumLoci distinct loci.
        If nCausal <= 0 Or nCausal > NumLoci Then
            MsgBox("The number of causal loci must be between 1 and " & NumLoci & " !")
            Exit Sub
        End If
        If h < 0 Or h > 100 Then
            MsgBox("The heritability must be between 0 and 100 !")
            Exit Sub
        End If
        NamTrait = TextBox1.Text.Trim()
        MeanFPop = Val(TextBox2.Text)
        Variance = Val(TextBox3.Text)
        ' CInt rounds to the nearest whole number with halves going to the even one, so 50.5 is
        ' stored as 50.
        Heritab = CInt(h)
        NumCausalLoci = nCausal
        SDNormEffects = Val(TextBox6.Text)
        ExponentLoci = Val(TextBox7.Text)
        NullTrait = Val(TextBox8.Text)
        PeRareAlleles = CInt(Val(TextBox9.Text))
        optDistEffects = If(CheckBox2.Checked, 2, 1)

        ' Loci with a rare allele (frequency 0.05 or less) and the others.
        Dim rare As New List(Of Integer), common As New List(Of Integer)
        For l As Integer = 1 To NumLoci
            If RareAllel(l) > 0 Then rare.Add(l) Else common.Add(l)
        Next
        ' Example: 20 causal loci with 10 % rare alleles asks for 2 rare loci; if only 1 locus has
        ' a rare allele, nRare becomes 1 and the remaining picks come from the common pool.
        Dim nRare As Integer = Math.Min(CInt(NumCausalLoci * PeRareAlleles / 100), rare.Count)
        ' ReDim without Preserve clears every flag, effect and share from an earlier run, so only
        ' the loci chosen below end up marked.
        ReDim selectedLocus(NumLoci), EffectAllel(NumLoci, 4), FreEffectAllel(NumLoci), R2Max(NumLoci)
        Randomize()
        For c As Integer = 1 To NumCausalLoci
            ' The first nRare picks come from the rare pool, which holds at least nRare loci.
            ' Later picks use the common pool and fall back to the rare pool once it is empty;
            ' both pools start with NumLoci loci in total and NumCausalLoci is at most NumLoci, so
            ' the chosen pool is never empty.
            Dim pool As List(Of Integer) = If(c <= nRare OrElse common.Count = 0, rare, common)
            Dim k As Integer = CInt(Int(Rnd() * pool.Count))
            Dim l As Integer = pool(k)
            pool.RemoveAt(k)
            selectedLocus(l) = 1
            ' The effect allele is the rare one at the rare loci, a random present allele elsewhere.
            Dim a As Integer = If(c <= nRare, RareAllel(l), 0)
            ' Redraws a random allele code until it names an allele with non-zero frequency at
            ' this locus.
            Do While a = 0
                a = CInt(Int(Rnd() * 4)) + 1
                If Frequency(l, a) = 0 Then a = 0
            Loop
            ' Every allele starts at NullTrait, and only the effect allele is overwritten below.
            For m As Integer = 1 To 4
                EffectAllel(l, m) = NullTrait
            Next
            If optDistEffects = 2 Then
                EffectAllel(l, a) = ValueExpoDist(ExponentLoci)
            Else
                EffectAllel(l, a) = ValueNormDist(0, SDNormEffects)
            End If
            FreEffectAllel(l) = Frequency(l, a)
            ' Computes 2p(1 - p)a² for effect-allele frequency p and effect a; for example p = 0.1
            ' and a = 2 give 2 × 0.1 × 0.9 × 4 = 0.72.
            R2Max(l) = 2 * FreEffectAllel(l) * (1 - FreEffectAllel(l)) * EffectAllel(l, a) ^ 2
        Next
        ' R2Max is each causal locus's share of the genetic variance.
        Dim sumVar As Double = 0
        ' Non-causal loci still hold 0 from the ReDim, so this sum covers only the causal loci.
        For l As Integer = 1 To NumLoci
            sumVar += R2Max(l)
        Next
        FileArchitecture = ProjectDir & "\main\Architecture_file.txt"
        FileOpen(1, FileArchitecture, OpenMode.Output)
        PrintLine(1, "Locus" & vbTab & "Chromosome" & vbTab & "Position" & vbTab & "Effect_A" & vbTab & "Effect_C" & vbTab & "Effect_G" & vbTab & "Effect_T" & vbTab & "R2Max" & vbTab & "FreEffectAllel")
        For l As Integer = 1 To NumLoci
            If selectedLocus(l) = 1 Then
                ' Dividing by the sum makes the written shares add up to 1; when every share is 0
                ' the raw values are written instead of dividing by zero.
                If sumVar > 0 Then R2Max(l) = R2Max(l) / sumVar
                PrintLine(1, l & vbTab & ChromLocus(l) & vbTab & PosLocus(l) & vbTab & EffectAllel(l, 1) & vbTab & EffectAllel(l, 2) & vbTab & EffectAllel(l, 3) & vbTab & EffectAllel(l, 4) & vbTab & R2Max(l) & vbTab & FreEffectAllel(l))
            End If
        Next
        FileClose(1)
        Call SaveLog()
        frmStart.ParentsToolStripMenuItem.Enabled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Allele codes 1-4 map to the A, C, G and T frequency arrays in that order; Choose returns an
    ''' Object, which is why the result is converted.
    ''' </summary>
    Private Function Frequency(l As Integer, a As Integer) As Double
        Return CDbl(Choose(a, FreAllel_A(l), FreAllel_C(l), FreAllel_G(l), FreAllel_T(l)))
    End Function

    ''' <summary>The allele code 1-4 of a present allele with frequency 0.05 or less, else 0.</summary>
    Private Function RareAllel(l As Integer) As Integer
        For a As Integer = 1 To 4
            ' Alleles are tested in A, C, G, T order and the first one present at 0.05 or below
            ' wins; a locus with no allele in that range counts as common.
            If Frequency(l, a) > 0 And Frequency(l, a) <= 0.05 Then Return a
        Next
        Return 0
    End Function
End Class
