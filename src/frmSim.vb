' Sets up and runs a multi-generation breeding simulation over the shared settings and arrays of
' Module1. frmSim_Load copies the module settings into the controls, and fills in defaults first
' when no run has been configured. Button1_Click runs each replicate from the parents. In each
' generation it scores every individual by the chosen criterion, ranks them, draws w and m parents
' at random from the selected ones, and has 38 DoSeeds_n entry points call NewSeed on parallel
' threads. It then gives the offspring phenotypes and appends rows to the record files.
' GeneMarkerSelection must run before SelectGenemarkers, because it fills Selected_Causal_SNP, and
' Par1, P1_G and P2_G must be set before a worker thread starts.
Imports SnpScan.Module1
Partial Public Class frmSim
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox

    Dim Par1(38) As Integer 'offspring number worked on by each DoSeeds slot
    Dim Ac_Gen As Integer 'generation being made
    ''' <summary>
    ''' Progeny phenotypes from TestPedigrees: row i is the tested individual and column j is one of
    ''' its NPeeds progenies. A ReDim resets it to zero, and the causal allele effects are then
    ''' summed into it.
    ''' </summary>
    Dim Phen_Peeds(,) As Double
    ''' <summary>
    ''' Per-individual summaries over the progenies of TestPedigrees. Mean_Peeds becomes the
    ''' selection criterion when opt_Select_Ind is 2.
    ''' </summary>
    Dim Mean_Peeds() As Double, Min_Peeds() As Double, Max_Peeds() As Double, SD_Peeds() As Double
    ''' <summary>
    ''' Progress count for ProgressBar2 inside TestPedigrees, which resets it to 0 and raises it
    ''' once per progeny, so it never exceeds N_NewGen * NPeeds.
    ''' </summary>
    Dim Counter As Integer
    ''' <summary>
    ''' Cumulative gain: the mean phenotype of the latest generation minus MeanNew, shown in
    ''' TextBox16.
    ''' </summary>
    Dim GenGain As Single
    ''' <summary>
    ''' Unrounded mean phenotype of the parents, set on load and used as the fixed baseline for
    ''' GenGain in every generation and replicate.
    ''' </summary>
    Dim MeanNew As Double
    ''' <summary>
    ''' Read only by DoOffspring, which passes them on to OutOffspring together with Dir_1.
    ''' </summary>
    Dim NoGen As Integer, NoInd As Integer
    Dim fileMother As String, fileFather As String

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' Runs once when the form opens. The parent statistics are shown only when NumParents &gt; 0,
    ''' and the selection checkboxes are set from optDirSelect and opt_Select_Ind.
    ''' </summary>
    Private Sub frmSim_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Button2.Visible = False
        Me.ProgressBar2.Visible = False
        Me.Label20.Visible = False

        Me.Label25.Text = "Heritability of causal SNPs (0-" & Heritab & ")"

        ' A zero NumGen or NumRep marks unset settings, so every simulation setting gets a default
        ' here. Later openings keep the values the user entered.
        If NumGen = 0 Or NumRep = 0 Then
            NumRep = 1
            NumGen = 10
            NumGenSelect = 10
            NumInd = NumParents
            PercSelected_w = 10
            PercSelected_m = 10
            optDirSelect = 1
            GenGain = 0.0!
            opt_Select_Ind = 1
            NPeeds = 100
            SnpHeri = 30
            ' The heritability of the causal SNPs cannot exceed the trait heritability: with
            ' Heritab = 20 the default of 30 becomes 20.
            If SnpHeri > Heritab Then
                SnpHeri = Heritab
            End If
            ' The gBLUP marker count defaults to all loci, up to at most 10000.
            If NumLoci > 10000 Then
                N_SNPs_GS = 10000
            Else
                N_SNPs_GS = NumLoci
            End If
        End If

        If NumParents > 0 Then
            Me.TextBox11.Text = "Parents"
            Dim A As Double = arithMean(NumParents, Phenotype)
            ' The unrounded mean is kept as the baseline, so later gains are not skewed by the
            ' two-decimal rounding used for display.
            MeanNew = A
            A = Math.Round(A, 2, MidpointRounding.AwayFromZero)
            Me.TextBox13.Text = A
            Dim B As Double = StdDev(NumParents, Phenotype)
            B = Math.Round(B, 2, MidpointRounding.AwayFromZero)
            Me.TextBox15.Text = B
            Dim C As Double = MinValue(NumParents, Phenotype)
            C = Math.Round(C, 2, MidpointRounding.AwayFromZero)
            Me.TextBox12.Text = C
            Dim D As Double = MaxValue(NumParents, Phenotype)
            D = Math.Round(D, 2, MidpointRounding.AwayFromZero)
            Me.TextBox14.Text = D
            Me.TextBox16.Text = GenGain
            Application.DoEvents()
        End If

        Me.TextBox1.Text = NumGen
        Me.TextBox2.Text = NumInd

        Me.TextBox3.Text = PercSelected_w

        Me.TextBox4.Text = NumGenSelect
        Me.TextBox8.Text = PercSelected_m
        Me.TextBox5.Text = NPeeds
        Me.TextBox6.Text = NumRep
        Me.TextBox7.Text = SnpHeri
        Me.TextBox9.Text = NamTrait
        Me.TextBox21.Text = N_SNPs_GS
        ' CheckBox11 mirrors optCausalExluded, which Button1_Click uses to leave causal loci out
        ' of the gBLUP marker set.
        If optCausalExluded = 1 Then
            Me.CheckBox11.Checked = True
        Else
            Me.CheckBox11.Checked = False
        End If

        ' In Button1_Click, optDirSelect 1 ranks by the criterion itself, 2 by its negation and 3
        ' by closeness to the population mean.
        If optDirSelect = 1 Then 'mass selection
            Me.CheckBox1.Checked = True
            Me.CheckBox2.Checked = False
            Me.CheckBox3.Checked = False
        End If
        If optDirSelect = 2 Then 'directional selection
            Me.CheckBox1.Checked = False
            Me.CheckBox2.Checked = True
            Me.CheckBox3.Checked = False
            Me.ProgressBar2.Visible = True
            Me.Label20.Visible = True
        End If
        If optDirSelect = 3 Then 'genomic selection
            Me.CheckBox1.Checked = False
            Me.CheckBox2.Checked = False
            Me.CheckBox3.Checked = True
        End If

        If optNoSelection = 1 Then
            Me.CheckBox4.Checked = True
        End If


        ' The values 1 to 5 each tick exactly one of CheckBox5 to CheckBox9. Value 6 (gBLUP in
        ' Button1_Click) ticks none of them here.
        If opt_Select_Ind = 1 Then
            Me.CheckBox5.Checked = True
            Me.CheckBox6.Checked = False
            Me.CheckBox7.Checked = False
            Me.CheckBox8.Checked = False
            Me.CheckBox9.Checked = False
        End If
        If opt_Select_Ind = 2 Then
            Me.CheckBox5.Checked = False
            Me.CheckBox6.Checked = True
            Me.CheckBox7.Checked = False
            Me.CheckBox8.Checked = False
            Me.CheckBox9.Checked = False
        End If
        If opt_Select_Ind = 3 Then
            Me.CheckBox5.Checked = False
            Me.CheckBox6.Checked = False
            Me.CheckBox7.Checked = True
            Me.CheckBox8.Checked = False
            Me.CheckBox9.Checked = False
        End If
        If opt_Select_Ind = 4 Then
            Me.CheckBox5.Checked = False
            Me.CheckBox6.Checked = False
            Me.CheckBox7.Checked = False
            Me.CheckBox8.Checked = True
            Me.CheckBox9.Checked = False
        End If
        ' Value 5 also ticks CheckBox4 and clears the direction boxes, because Button1_Click
        ' treats opt_Select_Ind = 5 as no selection at all.
        If opt_Select_Ind = 5 Then
            Me.CheckBox5.Checked = False
            Me.CheckBox6.Checked = False
            Me.CheckBox7.Checked = False
            Me.CheckBox8.Checked = False
            Me.CheckBox9.Checked = True
            Me.CheckBox4.Checked = True ' overwrite mass selection
            Me.CheckBox1.Checked = False
            Me.CheckBox2.Checked = False
            Me.CheckBox3.Checked = False
        End If
    End Sub


    ''' <summary>
    ''' Progeny test. Each individual i of generation GenNo is mated NPeeds times with a randomly
    ''' drawn partner from the same population. For every progeny it sums allele effects over the
    ''' causal loci, adds environmental noise, then stores summary statistics and appends one row
    ''' per individual to PedigreeFile.
    ''' </summary>
    Private Sub TestPedigrees(GenNo As Integer)
        Dim N_NewGen As Integer
        ProgressBar2.Minimum = 1
        ' Generation 1 tests the parents. Later generations test the NumInd offspring of the
        ' previous generation.
        If GenNo = 1 Then
            N_NewGen = NumParents
        Else
            N_NewGen = NumInd
        End If
        ReDim Phen_Peeds(N_NewGen, NPeeds)
        ReDim Mean_Peeds(N_NewGen)
        ReDim Min_Peeds(N_NewGen)
        ReDim Max_Peeds(N_NewGen)
        ReDim SD_Peeds(N_NewGen)
        Me.Label20.Text = "Test progenies"
        ProgressBar2.Maximum = N_NewGen * NPeeds
        Counter = 0
        ' In generation 1 the working arrays w_cL and m_cL get a copy of the parents' causal
        ' genotypes. In later generations they hold the offspring genotypes left by the previous
        ' generation's step in Button1_Click.
        If GenNo = 1 Then '(re)create genotypes for all parents
            ReDim w_cL(N_NewGen, NumCausalLoci)
            ReDim m_cL(N_NewGen, NumCausalLoci)
            For k = 1 To N_NewGen
                For c = 1 To NumCausalLoci
                    w_cL(k, c) = w_cL_P(k, c)
                    m_cL(k, c) = m_cL_P(k, c)
                Next c
            Next k
        End If
        For i = 1 To N_NewGen 'offspring from successful mate combination
            '========================================================================
            Application.DoEvents()
            For j = 1 To NPeeds 'number of progenies
                Counter = Counter + 1
                ProgressBar2.Value = Counter
                Dim k As Integer '---------------------------------------k
                Dim w_1 As Integer '------------------------------------w_1
                Dim w_2 As Integer '------------------------------------w_2
                Dim m_1 As Integer '------------------------------------m_1
                Dim m_2 As Integer '------------------------------------m_2
                Dim Allel_w As Integer
                Dim Allel_m As Integer
                Randomize()
                ' The partner index is rounded from Rnd() * N_NewGen and clamped to 1..N_NewGen,
                ' so the partner can be i itself. For example, with N_NewGen = 10 and Rnd() = 0.03
                ' the product 0.3 rounds to 0 and is clamped to 1.
                k = Rnd() * (N_NewGen)
                If k < 1 Then k = 1
                If k > N_NewGen Then k = N_NewGen
                ' Integer division gives the loci per chromosome. frCM spreads the CrossOver value
                ' evenly over those loci.
                Dim Num_ChromLoci As Integer = NumLoci / NumChrom
                Dim frCM As Double = CrossOver / Num_ChromLoci
                ' The chromosome currently walked. A causal locus on another chromosome always
                ' triggers a fresh choice of parental strands.
                Dim Cnt_Crossover As Integer = 1
                For d = 1 To NumCausalLoci
                    Dim IsCrossover As Integer = 0
                    Dim num_cL1 As Integer '------------------------------------num_cL
                    num_cL1 = Num_cL(d)
                    Dim frac As Double
                    ' Relative position of the causal locus, measured in chromosome lengths.
                    ' fractF keeps the position of the previous causal locus, so their difference
                    ' measures linkage distance.
                    frac = num_cL1 / Num_ChromLoci
                    Dim ChromNum As Integer '------------------------------------ChromLoc 
                    ChromNum = ChromLocus(num_cL1)
                    Dim fractF As Double
                    If d = 1 Then
                        fractF = frac
                    End If
                    ' Within one chromosome a crossover happens with probability DifCM. For
                    ' example, with 1000 loci per chromosome, CrossOver = 0.01 and loci 200
                    ' positions apart: frCM = 0.00001, Dif_fract = 0.2 and DifCM = 0.2 * 0.00001 *
                    ' 100 = 0.0002.
                    If Not (ChromNum = Cnt_Crossover) Then
                        IsCrossover = 1
                        Cnt_Crossover = ChromNum
                        fractF = frac
                    Else
                        Dim Dif_fract As Double
                        Dim DifCM As Double
                        Dim RRX As Double
                        Dif_fract = frac - fractF
                        DifCM = Dif_fract * frCM * 100
                        RRX = Rnd()
                        If RRX < DifCM Then
                            IsCrossover = 1
                        End If
                    End If
                    fractF = frac
                    ' On a crossover each parent independently picks one of its two strands with
                    ' probability 0.5. The picks persist through the following loci until the next
                    ' crossover, so closely linked loci tend to come from the same strand.
                    If IsCrossover = 1 Then
                        Dim RRX As Double
                        Dim RRY As Double
                        RRX = Rnd()
                        RRY = Rnd()
                        If RRX < 0.5 Then
                            w_1 = 1
                            w_2 = 0
                        Else
                            w_1 = 0
                            w_2 = 1
                        End If
                        If RRY < 0.5 Then
                            m_1 = 1
                            m_2 = 0
                        Else
                            m_1 = 0
                            m_2 = 1
                        End If
                    End If
                    ' ocena tej wartości musi być tylko raz
                    If w_1 = 1 Then
                        ' The first allele comes from individual i, taken from its w_cL or m_cL
                        ' strand by the current pick. The second comes from partner k.
                        Allel_w = w_cL(i, d)
                    End If
                    If w_2 = 1 Then
                        Allel_w = m_cL(i, d)
                    End If
                    If m_1 = 1 Then
                        Allel_m = w_cL(k, d)
                    End If
                    If m_2 = 1 Then
                        Allel_m = m_cL(k, d)
                    End If
                    ' Allele codes 1 to 4 index EffectAllel for this locus, and each allele adds
                    ' the effect of its own code. A code outside 1..4 adds nothing.
                    For a = 1 To 4
                        If Allel_w = a Then
                            Phen_Peeds(i, j) = Phen_Peeds(i, j) + EffectAllel(num_cL1, a)
                        End If
                        If Allel_m = a Then
                            Phen_Peeds(i, j) = Phen_Peeds(i, j) + EffectAllel(num_cL1, a)
                        End If
                    Next a
                Next d
            Next j
            '============================================================
            Dim PhenSD(NPeeds) As Double
            ' Heritab is a percentage. For example, Variance = 4 and Heritab = 30 give an
            ' environmental variance of 4 * 0.7 = 2.8 and SDEnvir = Sqrt(2.8), about 1.67.
            SDEnvir = Math.Sqrt(Variance * ((100 - Heritab) / 100.0))
            ' Second pass over the progenies: the summed genetic value is shifted by CorrectGen,
            ' scaled by ScaleFTrait, and put on the MeanFPop scale with normal noise of SD
            ' SDEnvir.
            For j = 1 To NPeeds
                Dim Noise As Double = 0.0
                Dim EffectE As Double = 0.0
                Noise = NumDist(0.0, SDEnvir)
                EffectE = ((Phen_Peeds(i, j) + CorrectGen) * ScaleFTrait)
                Noise = ValueNormDist(0, SDEnvir)
                Phen_Peeds(i, j) = MeanFPop + EffectE + Noise
                ' PhenSD is a 1-based copy of row i, because the statistics helpers take a
                ' one-dimensional array with a count.
                PhenSD(j) = Phen_Peeds(i, j)
            Next j
            Mean_Peeds(i) = arithMean(NPeeds, PhenSD)
            Min_Peeds(i) = MinValue(NPeeds, PhenSD)
            Max_Peeds(i) = MaxValue(NPeeds, PhenSD)
            SD_Peeds(i) = StdDev(NPeeds, PhenSD)
            Dim PhenOut As String = ""
            ' One tab-separated row: replicate, generation, individual, its genetic value and
            ' phenotype, then min, mean, max and SD of its progenies.
            PhenOut = Rep & vbTab & GenNo & vbTab & i & vbTab & genValue(i) & vbTab & Phenotype(i) & vbTab & Min_Peeds(i) & vbTab & Mean_Peeds(i) & vbTab & Max_Peeds(i) & vbTab & SD_Peeds(i)
            ' The file is opened and closed for each individual on file number 1, so no other
            ' writer may hold number 1 open at the same time.
            FileOpen(1, PedigreeFile, OpenMode.Append)
            PrintLine(1, PhenOut)
            FileClose(1)
        Next i
        ProgressBar2.Value = 1
        Me.Label20.Text = ""
    End Sub
    ''' <summary>
    ''' Picks the causal loci that carry the largest shares of the parents' genetic variance. It
    ''' marks them in Selected_Causal_SNP until their summed share would reach SnpHeri / Heritab,
    ''' then reports how many were marked.
    ''' </summary>
    Private Sub GeneMarkerSelection()
        Dim Phen_w(NumParents, NumCausalLoci) As Double
        Dim Phen_w_mean(NumParents) As Double
        Dim Phen_w_var(NumCausalLoci) As Double
        Dim num_cL1 As Integer       '------------------------------------num_cL
        ' Genetic value of each parent at each causal locus: the sum of the effects of its two
        ' alleles.
        For w = 1 To NumParents
            For c = 1 To NumCausalLoci
                num_cL1 = Num_cL(c)
                For a = 1 To 4
                    If w_cL_P(w, c) = a Then
                        Phen_w(w, c) = Phen_w(w, c) + EffectAllel(num_cL1, a)
                    End If
                    If m_cL_P(w, c) = a Then
                        Phen_w(w, c) = Phen_w(w, c) + EffectAllel(num_cL1, a)
                    End If
                Next a
                Phen_w_mean(w) = Phen_w_mean(w) + Phen_w(w, c)
            Next c
        Next w
        For c = 1 To NumCausalLoci
            Dim x(NumParents) As Double
            For w = 1 To NumParents
                x(w) = Phen_w(w, c)
            Next
            ' Per-locus variance across the parents, computed as the squared standard deviation.
            Phen_w_var(c) = StdDev(NumParents, x) ^ 2
        Next c
        Dim PhenSum As Double = 0
        For c = 1 To NumCausalLoci
            PhenSum = PhenSum + Phen_w_var(c)
        Next c
        For c = 1 To NumCausalLoci
            ' Shares now sum to 1. If every locus has zero variance, PhenSum is 0 and the shares
            ' are not numbers, so no share passes the > VarMax test below and no locus is marked.
            Phen_w_var(c) = Phen_w_var(c) / PhenSum
        Next c
        Dim PercNow As Double
        ' Target share of the variance. For example, SnpHeri = 30 and Heritab = 60 give 0.5.
        PercNow = SnpHeri / Heritab
        For c = 1 To NumCausalLoci
            Selected_Causal_SNP(c) = 0 'none selected
        Next c
        Dim CountLoci As Integer = 0 'number of genemarkers analyzed
        Dim Ac_Sum_Var As Double   'amount of  total varance in selected SNPs 
        ' Greedy pick: each pass takes the unmarked locus with the largest share. The share is
        ' added before the test, so the marked loci always sum to less than PercNow. With shares
        ' 0.3, 0.15 and 0.1 and PercNow 0.5, the sums 0.3 and 0.45 are kept, and 0.55 stops the
        ' loop with 2 loci.
        For j = 1 To NumCausalLoci
            Dim VarMax As Double
            Dim NumMax As Integer
            VarMax = 0
            NumMax = 0
            For c = 1 To NumCausalLoci
                If Selected_Causal_SNP(c) = 0 Then
                    If Phen_w_var(c) > VarMax Then
                        NumMax = c
                        VarMax = Phen_w_var(c)
                    End If
                End If
            Next
            Ac_Sum_Var = Ac_Sum_Var + Phen_w_var(NumMax)
            If NumMax > 0 And Ac_Sum_Var < PercNow Then
                Selected_Causal_SNP(NumMax) = 1
                CountLoci = CountLoci + 1
            Else
                Exit For
            End If
        Next j
        MsgBox("Number of selected causal SNPs = " & CountLoci)
    End Sub
    ''' <summary>
    ''' Gene-marker value of each individual of generation GenNo: the sum of allele effects over
    ''' only the causal loci that GeneMarkerSelection marked.
    ''' </summary>
    Private Sub SelectGenemarkers(GenNo As Integer)
        Dim N_NewGen As Integer
        If GenNo = 1 Then
            N_NewGen = NumParents
        Else
            N_NewGen = NumInd
        End If
        ' The ReDim resets every value, so the criterion of one generation never carries over to
        ' the next.
        ReDim Ind_GeneMarker_value(N_NewGen)
        Dim num_cL1 As Integer       '------------------------------------num_cL
        ' Same parent copy as in TestPedigrees, so generation 1 scores the parents and later
        ' generations score the offspring arrays.
        If GenNo = 1 Then '(re)create genotypes for all parents
            ReDim w_cL(N_NewGen, NumCausalLoci)
            ReDim m_cL(N_NewGen, NumCausalLoci)
            For k = 1 To N_NewGen
                For c = 1 To NumCausalLoci
                    w_cL(k, c) = w_cL_P(k, c)
                    m_cL(k, c) = m_cL_P(k, c)
                Next c
            Next k
        End If
        For i = 1 To N_NewGen
            Ind_GeneMarker_value(i) = 0
            For d = 1 To NumCausalLoci
                num_cL1 = Num_cL(d)
                If Selected_Causal_SNP(d) = 1 Then
                    For a = 1 To 4
                        If w_cL(i, d) = a Then
                            Ind_GeneMarker_value(i) = Ind_GeneMarker_value(i) + EffectAllel(num_cL1, a)
                        End If
                        If m_cL(i, d) = a Then
                            Ind_GeneMarker_value(i) = Ind_GeneMarker_value(i) + EffectAllel(num_cL1, a)
                        End If
                    Next a
                End If
            Next d
        Next i
    End Sub
    ''' <summary>
    ''' Produces one offspring from fileMother and fileFather through Segregate, writes it with
    ''' OutOffspring using NoGen, NoInd and Dir_1, then counts it.
    ''' </summary>
    Private Sub DoOffspring()
        '-----------------------------------------------------
        Segregate(fileMother, fileFather)
        OutOffspring(NoGen, NoInd, Dir_1, fileMother, fileFather)
        '-----------------------------------------------------
        Counter = Counter + 1
    End Sub
    ''' <summary>
    ''' Runs the breeding simulation: per replicate, starting from the parents, each generation
    ''' scores the current population with the chosen method, selects the w and m parents, mates
    ''' them at random and makes NumInd offspring in F&lt;generation&gt; through NewSeed.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Rejects the run before any file is touched when generations or individuals are not
        ' positive or a selection percentage is outside 1..100.
        If NumGen <= 0 Or NumInd <= 0 Or PercSelected_w < 1 Or PercSelected_w > 100 Or PercSelected_m < 1 Or PercSelected_m > 100 Then
            MsgBox("Generations and individuals must be > 0, the percentages selected between 1 and 100 !")
            Exit Sub
        End If
        FileSelectionRecord = ProjectDir & "\main\Selection_record.txt"
        FileAlleleE = ProjectDir & "\main\Allele_frequencies.txt"
        PedigreeFile = ProjectDir & "\main\Pedigree_test.txt"
        ' Output mode empties both record files and writes their headers. Every generation of
        ' every replicate then appends to them.
        FileOpen(1, FileSelectionRecord, OpenMode.Output)
        PrintLine(1, "Rep" & vbTab & "Generation" & vbTab & "Mean" & vbTab & "SD" & vbTab & "Min" & vbTab & "Max" & vbTab & "MeanGenValue" & vbTab & "Heterozygosity" & vbTab & "Accuracy")
        FileClose(1)
        FileOpen(1, FileAlleleE, OpenMode.Output)
        PrintLine(1, "Rep" & vbTab & "Generation" & vbTab & "Frequencies of the effect alleles at the causal loci")
        FileClose(1)
        ' The marked causal loci are chosen once, from the parents, and reused by
        ' SelectGenemarkers in every generation and replicate.
        If opt_Select_Ind = 3 Then
            ReDim Selected_Causal_SNP(NumCausalLoci)
            GeneMarkerSelection()
        End If
        If opt_Select_Ind = 6 Then
            Path_R_Script = TextBox22.Text
            ' R is started in this folder, so it takes the system's separator (Mono maps no working directory).
            Path_R_Dir = IO.Path.Combine(ProjectDir, "R") & IO.Path.DirectorySeparatorChar
            My.Computer.FileSystem.CreateDirectory(Path_R_Dir)
            ' N_SNPs_GS loci spread over the genome, without the causal loci where CheckBox11 says so;
            ' R_Allel holds the code of each one's most frequent allele.
            Dim cand As New List(Of Integer)
            ' Candidate loci: all of them, or only the non-causal ones when optCausalExluded is 1
            ' and selectedLocus flags the locus.
            For l As Integer = 1 To NumLoci
                If Not (optCausalExluded = 1 And selectedLocus(l) = 1) Then cand.Add(l)
            Next
            ' The marker count cannot exceed the candidates, so the spacing step below is at least
            ' 1 and every pick is a distinct locus.
            N_SNPs_GS = Math.Min(N_SNPs_GS, cand.Count)
            ReDim SNPselectedgBLUP(NumLoci), R_Allel(N_SNPs_GS)
            ' Evenly spaced picks. For example, 1000 candidates and 250 markers take zero-based
            ' candidates 0, 4, 8 and so on up to 996.
            For k As Integer = 0 To N_SNPs_GS - 1
                SNPselectedgBLUP(cand(CInt(Int(k * cand.Count / N_SNPs_GS)))) = 1
            Next
            Dim s As Integer = 0
            For l As Integer = 1 To NumLoci
                If SNPselectedgBLUP(l) = 1 Then
                    ' R_Allel(s) is filled in ascending locus order, matching the s-th selected
                    ' marker. IndexOf returns the first maximum, so a tie goes to the earlier of
                    ' A, C, G and T, coded 1 to 4.
                    Dim fre() As Decimal = {FreAllel_A(l), FreAllel_C(l), FreAllel_G(l), FreAllel_T(l)}
                    R_Allel(s) = Array.IndexOf(fre, fre.Max()) + 1
                    s += 1
                End If
            Next
        End If
        ' Thread a runs seeds(a - 1), which is DoSeeds_a, so each worker reads only its own slot a
        ' of Par1, P1_G, P2_G and Deliverable_Th.
        Dim seeds() As Threading.ThreadStart = {AddressOf DoSeeds_1, AddressOf DoSeeds_2, AddressOf DoSeeds_3, AddressOf DoSeeds_4, AddressOf DoSeeds_5, AddressOf DoSeeds_6, AddressOf DoSeeds_7, AddressOf DoSeeds_8, AddressOf DoSeeds_9, AddressOf DoSeeds_10,
            AddressOf DoSeeds_11, AddressOf DoSeeds_12, AddressOf DoSeeds_13, AddressOf DoSeeds_14, AddressOf DoSeeds_15, AddressOf DoSeeds_16, AddressOf DoSeeds_17, AddressOf DoSeeds_18, AddressOf DoSeeds_19, AddressOf DoSeeds_20,
            AddressOf DoSeeds_21, AddressOf DoSeeds_22, AddressOf DoSeeds_23, AddressOf DoSeeds_24, AddressOf DoSeeds_25, AddressOf DoSeeds_26, AddressOf DoSeeds_27, AddressOf DoSeeds_28, AddressOf DoSeeds_29, AddressOf DoSeeds_30,
            AddressOf DoSeeds_31, AddressOf DoSeeds_32, AddressOf DoSeeds_33, AddressOf DoSeeds_34, AddressOf DoSeeds_35, AddressOf DoSeeds_36, AddressOf DoSeeds_37, AddressOf DoSeeds_38}
        ' The same worker count as the other multi-threaded parts: ProcessorCount - 2, kept in 1..38.
        Dim NumTh As Integer = Math.Max(1, Math.Min(seeds.Length, Environment.ProcessorCount - 2))
        ' Slot arrays run from 1 to NumTh. F_An_w and F_An_m record the two parents of every
        ' offspring in every generation, with room for at least 100 generations.
        ReDim P1_G(NumTh), P2_G(NumTh), Deliverable_Th(NumTh)
        ReDim F_An_w(NumInd, Math.Max(NumGen, 100)), F_An_m(NumInd, Math.Max(NumGen, 100))
        ProgressBar2.Visible = True
        Label20.Visible = True
        For Rep = 1 To NumRep
            ' Allele counts and heterozygosity are cleared per replicate, and each replicate
            ' restarts from the stored parent values and files.
            ReDim FreqAllel_Gen(NumGen, NumCausalLoci), Het(NumGen)
            Dim N As Integer = NumParents
            ReDim genValue(N), Module1.Phenotype(N)
            Dim files(N) As String 'genotype files of the current population
            For k As Integer = 1 To N
                genValue(k) = genValue_P(k)
                Module1.Phenotype(k) = Phenotype_P(k)
                files(k) = ProjectDir & "\Parents\P_" & k & ".txt"
            Next
            For Ac_Gen = 1 To NumGen
                Accuracy = 0 'only a generation that runs gBLUP records an accuracy
                ' 1. The criterion of every individual of the current population.
                Dim crit(N) As Double
                ' With no selection, an option of 5, a direction of 0, or past NumGenSelect
                ' generations, the criterion stays at zero and every individual enters both parent
                ' lists below.
                Dim selecting As Boolean = Not (opt_Select_Ind = 5 Or optNoSelection = 1 Or optDirSelect = 0 Or Ac_Gen > NumGenSelect)
                If selecting Then
                    ' Clone gives crit its own copy of the phenotypes.
                    If opt_Select_Ind = 1 Then crit = Module1.Phenotype.Clone()
                    If opt_Select_Ind = 2 Then
                        TestPedigrees(Ac_Gen)
                        crit = Mean_Peeds
                    End If
                    If opt_Select_Ind = 3 Then
                        SelectGenemarkers(Ac_Gen)
                        crit = Ind_GeneMarker_value
                    End If
                    If opt_Select_Ind = 4 Then
                        ' The parents' estimates are computed only in generation 1. Later
                        ' generations read Estimated_Gen_Value_Offspring, which is resized for the
                        ' offspring in step 4.
                        If Ac_Gen = 1 Then Estimate_GenValues_parents()
                        crit = If(Ac_Gen = 1, Estimated_Gen_Value_Parents, Estimated_Gen_Value_Offspring).Clone()
                    End If
                    If opt_Select_Ind = 6 Then
                        N_Pop2 = N
                        gBLUP(Ac_Gen)
                        ' Without an R output file the whole run stops here. The progress bar
                        ' stays visible, and SaveLog and the menu updates are skipped.
                        If IO.File.Exists(Path_R_Dir & "output.txt") = False Then Exit Sub
                        crit = BlupValue
                    End If
                End If
                ' 2. Selection: the best PercSelected_w / PercSelected_m percent, in the chosen direction.
                Dim wPar As New List(Of Integer), mPar As New List(Of Integer)
                ' The sort key turns every direction into one ranking; optDirSelect 3 uses the
                ' negated distance from the criterion mean.
                Dim key(N) As Double
                Dim mean As Double = arithMean(N, crit)
                For k As Integer = 1 To N
                    key(k) = crit(k)
                    If optDirSelect = 2 Then key(k) = -crit(k)
                    If optDirSelect = 3 Then key(k) = -Math.Abs(crit(k) - mean)
                Next
                SortPhenotypes(N, key)
                For k As Integer = 1 To N
                    ' Only the highest count of ranks is kept, with count = max(1, N * percent /
                    ' 100). For example, N = 200 at 10% keeps ranks 181 to 200. N = 5 at 10% gives
                    ' CInt(0.5) = 0 by banker's rounding, so the Max keeps 1.
                    If Not selecting Or rankInd(k) > N - Math.Max(1, CInt(N * PercSelected_w / 100)) Then wPar.Add(k)
                    If Not selecting Or rankInd(k) > N - Math.Max(1, CInt(N * PercSelected_m / 100)) Then mPar.Add(k)
                Next
                ' 3. Random mating of the selected parents.
                ReDim File_W(NumInd), File_M(NumInd)
                Randomize()
                For j As Integer = 1 To NumInd
                    ' Int(Rnd() * Count) is a uniform index 0..Count-1. Parents are drawn with
                    ' replacement, and the same individual can be drawn as both parents when it is
                    ' in both lists.
                    F_An_w(j, Ac_Gen) = wPar(CInt(Int(Rnd() * wPar.Count)))
                    F_An_m(j, Ac_Gen) = mPar(CInt(Int(Rnd() * mPar.Count)))
                    File_W(j) = files(F_An_w(j, Ac_Gen))
                    File_M(j) = files(F_An_m(j, Ac_Gen))
                Next
                ' 4. The offspring, NumTh at a time, each worker on its own slot and file number.
                Dir_1 = ProjectDir & "\F" & Ac_Gen & "\"
                My.Computer.FileSystem.CreateDirectory(Dir_1)
                ' These shared arrays are resized for NumInd offspring before any worker starts.
                ' genValue loses the values of the current population here, so step 5 uses the
                ' offspring values.
                ReDim genValue(NumInd), w_cL(NumInd, NumCausalLoci), m_cL(NumInd, NumCausalLoci)
                ReDim SL_Effects(NumInd, NumCausalLoci), Estimated_Gen_Value_Offspring(NumInd), Genotypes_Pop2(NumInd)
                Label20.Text = "Generation " & Ac_Gen & ": offspring"
                ProgressBar2.Minimum = 0
                ProgressBar2.Maximum = NumInd
                ' Offspring are made in batches of at most NumTh. For example, NumInd = 10 with
                ' NumTh = 4 gives batches 1 to 4, 5 to 8, and 9 to 10.
                Dim j1 As Integer = 1
                Do While j1 <= NumInd
                    Dim th As New List(Of Threading.Thread)
                    For a As Integer = 1 To Math.Min(NumTh, NumInd - j1 + 1)
                        Par1(a) = j1 + a - 1
                        ' Both genotype texts are read on this thread before the worker starts, so
                        ' a slot's data is complete when its thread reads it.
                        P1_G(a) = GenotypeText(File_W(Par1(a)))
                        P2_G(a) = GenotypeText(File_M(Par1(a)))
                        th.Add(New Threading.Thread(seeds(a - 1)))
                        th(a - 1).Start()
                    Next
                    ' The UI thread polls with DoEvents until every worker of the batch has ended,
                    ' so the next batch never overwrites slots still in use.
                    Do While th.Exists(Function(t) t.IsAlive)
                        Application.DoEvents()
                    Loop
                    j1 += th.Count
                    ProgressBar2.Value = j1 - 1
                Loop
                ' 5. Phenotypes of the offspring, by the rule TestPedigrees uses.
                ReDim Module1.Phenotype(NumInd)
                For j As Integer = 1 To NumInd
                    ' The same phenotype rule as TestPedigrees: MeanFPop plus the shifted and
                    ' scaled genetic value plus normal noise of SD SDEnvir.
                    Module1.Phenotype(j) = MeanFPop + (genValue(j) + CorrectGen) * ScaleFTrait + ValueNormDist(0, SDEnvir)
                Next
                Phenotypes_Pop2 = Module1.Phenotype.Clone()
                ' The offspring become the next population, so the next generation reads its
                ' parents from the F<generation>_<k>.txt paths.
                N = NumInd
                ReDim files(N)
                For k As Integer = 1 To N
                    files(k) = Dir_1 & "F" & Ac_Gen & "_" & k & ".txt"
                Next
                ' 6. The record of this generation.
                Dim mPhen As Double = arithMean(N, Module1.Phenotype)
                ' The gain is measured against the parents' mean, so it is cumulative, not the
                ' gain of a single generation.
                GenGain = CSng(mPhen - MeanNew)
                ' Het(Ac_Gen) / NumInd gives heterozygosity per offspring. Accuracy is non-zero
                ' only in a generation that ran gBLUP.
                Dim row As String = Rep & vbTab & Ac_Gen & vbTab & mPhen & vbTab & StdDev(N, Module1.Phenotype) & vbTab & MinValue(N, Module1.Phenotype) & vbTab & MaxValue(N, Module1.Phenotype) & vbTab & arithMean(N, genValue) & vbTab & Het(Ac_Gen) / NumInd & vbTab & Accuracy
                FileOpen(1, FileSelectionRecord, OpenMode.Append)
                PrintLine(1, row)
                FileClose(1)
                row = Rep & vbTab & Ac_Gen
                For c As Integer = 1 To NumCausalLoci
                    ' Each offspring carries two alleles, so a count of 150 effect alleles among
                    ' 100 offspring gives a frequency of 0.75.
                    row = row & vbTab & FreqAllel_Gen(Ac_Gen, c) / (2 * NumInd)
                Next
                FileOpen(1, FileAlleleE, OpenMode.Append)
                PrintLine(1, row)
                FileClose(1)
                Me.TextBox11.Text = "F" & Ac_Gen
                Me.TextBox12.Text = Math.Round(MinValue(N, Module1.Phenotype), 2, MidpointRounding.AwayFromZero)
                Me.TextBox13.Text = Math.Round(mPhen, 2, MidpointRounding.AwayFromZero)
                Me.TextBox14.Text = Math.Round(MaxValue(N, Module1.Phenotype), 2, MidpointRounding.AwayFromZero)
                Me.TextBox15.Text = Math.Round(StdDev(N, Module1.Phenotype), 2, MidpointRounding.AwayFromZero)
                Me.TextBox16.Text = Math.Round(GenGain, 2, MidpointRounding.AwayFromZero)
                Application.DoEvents()
            Next Ac_Gen
        Next Rep
        Label20.Text = ""
        ProgressBar2.Visible = False
        Button2.Visible = True
        ' Reached only after every replicate finishes. SaveLog runs first, then the offspring
        ' export and analysis menus on frmStart are enabled.
        Call SaveLog()
        frmStart.SaveOffspringAsHapmapfileToolStripMenuItem.Enabled = True
        frmStart.AnalyseToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>The genotype lines of an individual's file after its two header lines.</summary>
    Private Function GenotypeText(file As String) As String
        ' The text after the two header lines becomes P1_G or P2_G of a worker slot.
        Dim sr As New IO.StreamReader(file)
        sr.ReadLine()
        sr.ReadLine()
        GenotypeText = sr.ReadToEnd()
        sr.Close()
    End Function

#Region "Subs"

    ''' <summary>
    ''' DoSeeds_1 to DoSeeds_38 differ only in their slot number n. Each clears Deliverable_Th(n)
    ''' and calls NewSeed with n, the shared Ac_Gen and the offspring number in Par1(n). Ac_Gen does
    ''' not change during a batch, because the UI thread waits for all workers before moving on.
    ''' </summary>
    Private Sub DoSeeds_1()
        Deliverable_Th(1) = 0 'nothing was produced yet
        NewSeed(1, Ac_Gen, Par1(1))
    End Sub
    Private Sub DoSeeds_2()
        Deliverable_Th(2) = 0 'nothing was produced yet
        NewSeed(2, Ac_Gen, Par1(2))
    End Sub
    Private Sub DoSeeds_3()
        Deliverable_Th(3) = 0 'nothing was produced yet
        NewSeed(3, Ac_Gen, Par1(3))
    End Sub
    Private Sub DoSeeds_4()
        Deliverable_Th(4) = 0 'nothing was produced yet
        NewSeed(4, Ac_Gen, Par1(4))
    End Sub
    Private Sub DoSeeds_5()
        Deliverable_Th(5) = 0 'nothing was produced yet
        NewSeed(5, Ac_Gen, Par1(5))
    End Sub
    Private Sub DoSeeds_6()
        Deliverable_Th(6) = 0 'nothing was produced yet
        NewSeed(6, Ac_Gen, Par1(6))
    End Sub
    Private Sub DoSeeds_7()
        Deliverable_Th(7) = 0 'nothing was produced yet
        NewSeed(7, Ac_Gen, Par1(7))
    End Sub
    Private Sub DoSeeds_8()
        Deliverable_Th(8) = 0 'nothing was produced yet
        NewSeed(8, Ac_Gen, Par1(8))
    End Sub
    Private Sub DoSeeds_9()
        Deliverable_Th(9) = 0 'nothing was produced yet
        NewSeed(9, Ac_Gen, Par1(9))
    End Sub
    Private Sub DoSeeds_10()
        Deliverable_Th(10) = 0 'nothing was produced yet
        NewSeed(10, Ac_Gen, Par1(10))
    End Sub
    Private Sub DoSeeds_11()
        Deliverable_Th(11) = 0 'nothing was produced yet
        NewSeed(11, Ac_Gen, Par1(11))
    End Sub
    Private Sub DoSeeds_12()
        Deliverable_Th(12) = 0 'nothing was produced yet
        NewSeed(12, Ac_Gen, Par1(12))
    End Sub
    Private Sub DoSeeds_13()
        Deliverable_Th(13) = 0 'nothing was produced yet
        NewSeed(13, Ac_Gen, Par1(13))
    End Sub
    Private Sub DoSeeds_14()
        Deliverable_Th(14) = 0 'nothing was produced yet
        NewSeed(14, Ac_Gen, Par1(14))
    End Sub
    Private Sub DoSeeds_15()
        Deliverable_Th(15) = 0 'nothing was produced yet
        NewSeed(15, Ac_Gen, Par1(15))
    End Sub
    Private Sub DoSeeds_16()
        Deliverable_Th(16) = 0 'nothing was produced yet
        NewSeed(16, Ac_Gen, Par1(16))
    End Sub
    Private Sub DoSeeds_17()
        Deliverable_Th(17) = 0 'nothing was produced yet
        NewSeed(17, Ac_Gen, Par1(17))
    End Sub
    Private Sub DoSeeds_18()
        Deliverable_Th(18) = 0 'nothing was produced yet
        NewSeed(18, Ac_Gen, Par1(18))
    End Sub
    Private Sub DoSeeds_19()
        Deliverable_Th(19) = 0 'nothing was produced yet
        NewSeed(19, Ac_Gen, Par1(19))
    End Sub
    Private Sub DoSeeds_20()
        Deliverable_Th(20) = 0 'nothing was produced yet
        NewSeed(20, Ac_Gen, Par1(20))
    End Sub
    Private Sub DoSeeds_21()
        Deliverable_Th(21) = 0 'nothing was produced yet
        NewSeed(21, Ac_Gen, Par1(21))
    End Sub
    Private Sub DoSeeds_22()
        Deliverable_Th(22) = 0 'nothing was produced yet
        NewSeed(22, Ac_Gen, Par1(22))
    End Sub
    Private Sub DoSeeds_23()
        Deliverable_Th(23) = 0 'nothing was produced yet
        NewSeed(23, Ac_Gen, Par1(23))
    End Sub
    Private Sub DoSeeds_24()
        Deliverable_Th(24) = 0 'nothing was produced yet
        NewSeed(24, Ac_Gen, Par1(24))
    End Sub
    Private Sub DoSeeds_25()
        Deliverable_Th(25) = 0 'nothing was produced yet
        NewSeed(25, Ac_Gen, Par1(25))
    End Sub
    Private Sub DoSeeds_26()
        Deliverable_Th(26) = 0 'nothing was produced yet
        NewSeed(26, Ac_Gen, Par1(26))
    End Sub
    Private Sub DoSeeds_27()
        Deliverable_Th(27) = 0 'nothing was produced yet
        NewSeed(27, Ac_Gen, Par1(27))
    End Sub
    Private Sub DoSeeds_28()
        Deliverable_Th(28) = 0 'nothing was produced yet
        NewSeed(28, Ac_Gen, Par1(28))
    End Sub
    Private Sub DoSeeds_29()
        Deliverable_Th(29) = 0 'nothing was produced yet
        NewSeed(29, Ac_Gen, Par1(29))
    End Sub
    Private Sub DoSeeds_30()
        Deliverable_Th(30) = 0 'nothing was produced yet
        NewSeed(30, Ac_Gen, Par1(30))
    End Sub
    Private Sub DoSeeds_31()
        Deliverable_Th(31) = 0 'nothing was produced yet
        NewSeed(31, Ac_Gen, Par1(31))
    End Sub
    Private Sub DoSeeds_32()
        Deliverable_Th(32) = 0 'nothing was produced yet
        NewSeed(32, Ac_Gen, Par1(32))
    End Sub
    Private Sub DoSeeds_33()
        Deliverable_Th(33) = 0 'nothing was produced yet
        NewSeed(33, Ac_Gen, Par1(33))
    End Sub
    Private Sub DoSeeds_34()
        Deliverable_Th(34) = 0 'nothing was produced yet
        NewSeed(34, Ac_Gen, Par1(34))
    End Sub
    Private Sub DoSeeds_35()
        Deliverable_Th(35) = 0 'nothing was produced yet
        NewSeed(35, Ac_Gen, Par1(35))
    End Sub
    Private Sub DoSeeds_36()
        Deliverable_Th(36) = 0 'nothing was produced yet
        NewSeed(36, Ac_Gen, Par1(36))
    End Sub
    Private Sub DoSeeds_37()
        Deliverable_Th(37) = 0 'nothing was produced yet
        NewSeed(37, Ac_Gen, Par1(37))
    End Sub
    ''' <summary>
    ''' The last slot matches the upper bound 38 of Par1 and the limit on NumTh in Button1_Click.
    ''' </summary>
    Private Sub DoSeeds_38()
        Deliverable_Th(38) = 0 'nothing was produced yet
        NewSeed(38, Ac_Gen, Par1(38))
    End Sub
#End Region
End Class
