''' <summary>
''' Checks GWAS statistics against the simulation's loci, then compares estimated allele effects and
''' genetic values with simulated ones. The menu handlers pick one GLM or MLM statistics file and
''' one effects file, and each choice clears some paths of the other model. Button1 scans the
''' statistics file for markers whose p-value is below 10 ^ -Limit_Prob_Ad. It fills the shared
''' lists ID_Ident_loci, Correct_Ident_loci and R2_Ident_Loci, the IdentifiedLocus flags and
''' N_Ident_Loci. Button2 is shown only after Button1 finds hits with a matching effects file
''' chosen; it reads estimates into Effects_Ident_Loci, writes comparison files and correlations,
''' and sums genetic values per individual. ToolStripMenuItem4, enabled by Button2, exports those
''' estimates.
''' </summary>
Public Class frmGWAS
    Dim optGML_Effects As Integer
    ''' <summary>
    ''' Path of the chosen MLM statistics file. An empty path means none is chosen, and Button1 then
    ''' skips the MLM scan.
    ''' </summary>
    Dim File_Tassel_MLM_Stat As String
    ''' <summary>
    ''' Path of the GLM statistics file. Choosing an MLM statistics file or an MLM effects file
    ''' clears it, so at most one statistics path is non-empty.
    ''' </summary>
    Dim File_Tassel_GLM_Stat As String
    ''' <summary>
    ''' Path of the GLM allele-effects file read by Button2. Choosing an MLM effects file clears it.
    ''' </summary>
    Dim File_Tassel_GLM_effects As String
    ''' <summary>
    ''' Path of the MLM allele-effects file read by Button2. Choosing a GLM effects file clears it,
    ''' so at most one effects path is set.
    ''' </summary>
    Dim File_Tassel_MLM_effects As String
    ''' <summary>
    ''' Significance threshold as a negative base-10 exponent: a marker counts when its p-value is
    ''' below 10 ^ -Limit_Prob_Ad. It starts at 0 on a new form, which lets Load fill in a default.
    ''' </summary>
    Dim Limit_Prob_Ad As Double
    Private Sub frmGWAS_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The default is log10(20 * NumLoci) rounded to two decimals. For NumLoci = 5000 this is
        ' log10(100000) = 5, so the cut-off is p < 0.00001. With NumLoci of 0 the logarithm is
        ' negative infinity, which Button1 rejects as not above 0.
        If Limit_Prob_Ad = 0 Then
            Dim temp As Double
            temp = 20 * NumLoci
            temp = Math.Log10(temp)
            temp = Math.Round(temp, 2, MidpointRounding.AwayFromZero)
            Limit_Prob_Ad = temp
        End If
        ' Writing the text raises TextBox1_TextChanged, which parses it back into Limit_Prob_Ad.
        TextBox1.Text = Limit_Prob_Ad

        ' Button1 stays hidden until a statistics file is chosen. Button2 stays hidden until
        ' Button1 finds hits and a matching effects file is set.
        Button1.Visible = False
        Button2.Visible = False
        TextBox13.Text = NumLoci
        TextBox14.Text = NumChrom
        TextBox15.Text = NumCausalLoci
        TextBox16.Text = NumParents

        ' The export menu stays disabled until Button2 has read allele effects.
        ToolStripMenuItem4.Enabled = False

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Val reads the leading number and gives 0 for text that does not start with one. An empty
        ' or non-numeric box therefore leaves a threshold that Button1 refuses.
        Limit_Prob_Ad = Val(TextBox1.Text)
    End Sub

    Private Sub OpenTasselMLMStatisticFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenTasselMLMStatisticFileToolStripMenuItem.Click
        Dim result As DialogResult
        Dim dlg As OpenFileDialog = New OpenFileDialog
        ' A cancelled dialog leaves FileName empty. Because the name is stored before the check,
        ' cancelling also drops an earlier MLM choice.
        result = dlg.ShowDialog()
        File_Tassel_MLM_Stat = dlg.FileName
        If File_Tassel_MLM_Stat = "" Then Exit Sub
        ' Only one statistics file is active at a time, so choosing the MLM file clears the GLM
        ' one.
        File_Tassel_GLM_Stat = ""
        Label7.Text = "MLM Analysis"
        Button1.Visible = True
    End Sub

    ''' <summary>
    ''' Scans the chosen statistics file row by row and marks each marker whose p-value is below the
    ''' threshold. Hits go into the 1-based lists with N_Ident_Loci as their count. It then shows
    ''' the count, the true- and false-positive proportions and the R² sums, and reveals Button2
    ''' when effects for the same model can be read.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim L As Integer
        Dim line_string0, line_string As String
        Dim field As String
        Dim isP_val As Double
        Dim cluster() As String
        Dim select_SNP, count_reading, Numfields, read_ok As Integer
        Dim sum_r2_all, sum_r2_sel As Double
        Dim Chromosoma As Integer
        Dim SNP1, SNP2 As Double
        Dim Ap1, Ap2 As Integer
        Dim R21, R22, Pval, BetaMLM, PvalMLM, BetaSE As Double
        Dim Povermean, PvalAdd, propVerstorbene, MAF As Double
        Dim SNP1n, SNP2n, Selec, PlociGLM, permPGLM As Integer
        Dim BetaGLM, F, R2Mod, SnpChr, Ploci, Pdom, SnpPos, alpha, critF As Double
        Dim Dominanzeffekte As Integer
        Dim prop_true_pos, prop_false_pos As Double
        Dim Name_Covar As String
        Dim ID_loc As String


        If Limit_Prob_Ad <= 0 Then
            MsgBox("The threshold probability must be > 0 !")

        Else
            read_ok = 0
            ' A conversion error in a statistics file jumps to Format_Error with read_ok still 0.
            On Error GoTo Format_Error
            ' Reallocating clears every IdentifiedLocus flag from an earlier run. Index 0 receives
            ' the flag of a marker name that is not found.
            ReDim IdentifiedLocus(0 To NumLoci)
            ProgressBar1.Minimum = 0
            ' The progress value is the row index L, which must stay within 0..NumLoci. A larger
            ' value makes ProgressBar raise an error, and that error lands at Format_Error.
            ProgressBar1.Maximum = NumLoci
            Label19.Text = "Search for significant SNPs"


            '...........................................................
            '....................Search significant Loci GLM...........
            '...........................................................
            If File_Tassel_GLM_Stat <> "" Then

                prop_true_pos = 0
                prop_false_pos = 0
                sum_r2_sel = 0
                sum_r2_all = 0
                N_Ident_Loci = 0
                ' For example, a threshold of 5 gives isP_val = 1 / 100000 = 0.00001.
                isP_val = 1 / 10 ^ Limit_Prob_Ad


                ' TextFieldParser splits each line on tabs, and the Using block closes the file
                ' when the block is left.
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(File_Tassel_GLM_Stat)
                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    MyReader.Delimiters = New String() {vbTab} ' Set delimiters.

                    ' L counts rows from 0, so the L > 0 test skips row 0, the header line.
                    L = -1
                    count_reading = 0
                    Do While Not MyReader.EndOfData
                        L = L + 1

                        cluster = MyReader.ReadFields

                        count_reading = count_reading + 1
                        ' Every 1000 rows the bar is updated and DoEvents lets the window repaint
                        ' during a long file.
                        If count_reading = 1000 Then
                            ProgressBar1.Value = L
                            Application.DoEvents()
                            count_reading = 0
                        End If

                        Numfields = 0
                        If L > 0 Then
                            For Each field In cluster
                                Numfields = Numfields + 1

                                line_string0 = field

                                ' Each field has its decimal mark rewritten before conversion,
                                ' because CDbl and CInt parse with the current culture's
                                ' separator. DigitalCode = 1 turns points into commas; any other
                                ' value turns commas into points.
                                If DigitalCode = 1 Then
                                    line_string = line_string0.Replace(".", (","))
                                Else
                                    line_string = line_string0.Replace(",", ("."))
                                End If


                                ' Fields are taken by position, and of the 18 GLM columns only the
                                ' marker name (2), R2Mod (7) and Pval (9) are used below. A field
                                ' that fails CInt or CDbl raises an error that ends the scan at
                                ' Format_Error.
                                If Numfields = 1 Then Name_Covar = line_string
                                If Numfields = 2 Then ID_loc = line_string
                                If Numfields = 3 Then SNP1n = CInt(line_string)
                                If Numfields = 4 Then SNP2n = CInt(line_string)
                                If Numfields = 5 Then R21 = CDbl(line_string)
                                If Numfields = 6 Then R22 = CDbl(line_string)
                                If Numfields = 7 Then R2Mod = CDbl(line_string)
                                If Numfields = 8 Then F = CDbl(line_string)
                                If Numfields = 9 Then Pval = CDbl(line_string)
                                If Numfields = 10 Then alpha = CDbl(line_string)
                                If Numfields = 11 Then critF = CDbl(line_string)
                                If Numfields = 12 Then Selec = CInt(line_string)
                                If Numfields = 13 Then BetaGLM = CDbl(line_string)
                                If Numfields = 14 Then Chromosoma = CDbl(line_string)
                                If Numfields = 15 Then SnpPos = CDbl(line_string)
                                If Numfields = 16 Then PlociGLM = CInt(line_string)
                                If Numfields = 17 Then Pdom = CDbl(line_string)
                                If Numfields = 18 Then permPGLM = CInt(line_string)

                            Next


                            ' The test is strict: a p-value equal to isP_val is not significant.
                            If Pval < isP_val Then

                                ' This is a linear search by name that stops at the first equal
                                ' name. Each significant marker costs up to NumLoci comparisons.
                                ' A name that is not found gives slot 0, a false positive.
                                select_SNP = 0
                                For z = 1 To NumLoci
                                    If NamLocus(z) = ID_loc Then
                                        select_SNP = z
                                        Exit For
                                    End If
                                Next z

                                IdentifiedLocus(select_SNP) = 1
                                N_Ident_Loci = N_Ident_Loci + 1

                                ' The three lists grow by one slot per hit and leave index 0
                                ' unused. Entries run 1..N_Ident_Loci and stay aligned by index.
                                ReDim Preserve ID_Ident_loci(0 To N_Ident_Loci)
                                ReDim Preserve Correct_Ident_loci(0 To N_Ident_Loci)
                                ReDim Preserve R2_Ident_Loci(0 To N_Ident_Loci)
                                ID_Ident_loci(N_Ident_Loci) = select_SNP
                                R2_Ident_Loci(N_Ident_Loci) = R2Mod
                                Correct_Ident_loci(N_Ident_Loci) = 0

                                ' sum_r2_all adds R2Mod over every hit, while sum_r2_sel adds it
                                ' only over hits whose locus is flagged in selectedLocus. The
                                ' difference is taken after the scan.
                                sum_r2_all = sum_r2_all + R2Mod

                                If selectedLocus(select_SNP) = 1 Then
                                    sum_r2_sel = sum_r2_sel + R2Mod
                                    prop_true_pos = prop_true_pos + 1
                                    Correct_Ident_loci(N_Ident_Loci) = 1
                                End If

                            End If

                        End If

                    Loop

                End Using
                ProgressBar1.Value = 0
            End If
            '...........................................................

            '...........................................................
            '.............search significant Loci MLM...................
            '...........................................................
            If File_Tassel_MLM_Stat <> "" Then
                prop_true_pos = 0
                prop_false_pos = 0
                sum_r2_sel = 0
                sum_r2_all = 0
                ReDim IdentifiedLocus(0 To NumLoci)
                N_Ident_Loci = 0

                isP_val = 1 / 10 ^ Limit_Prob_Ad
                Label19.Text = "Search for significant SNPs"


                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(File_Tassel_MLM_Stat)
                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    MyReader.Delimiters = New String() {vbTab} ' Set delimiters.

                    L = -1
                    count_reading = 0
                    Do While Not MyReader.EndOfData
                        L = L + 1

                        cluster = MyReader.ReadFields

                        count_reading = count_reading + 1
                        If count_reading = 1000 Then
                            ProgressBar1.Value = L
                            Application.DoEvents()
                            count_reading = 0
                        End If

                        Numfields = 0
                        If L > 0 Then
                            For Each field In cluster
                                Numfields = Numfields + 1

                                line_string0 = field

                                If DigitalCode = 1 Then
                                    line_string = line_string0.Replace(".", (","))
                                Else
                                    line_string = line_string0.Replace(",", ("."))
                                End If


                                If Numfields = 1 Then Name_Covar = line_string
                                If Numfields = 2 Then
                                    ID_loc = line_string

                                    ' Rows named None are not markers. L is stepped back so the
                                    ' progress count covers only marker rows, and the remaining
                                    ' fields of the row are not read.
                                    If ID_loc = "None" Then
                                        L = L - 1
                                        Exit For
                                    End If
                                End If
                                ' MLM columns differ from GLM: only the name (2), PvalAdd (10) and
                                ' R2Mod (15) are used below.
                                If Numfields = 3 Then Ap1 = CInt(line_string)
                                If Numfields = 4 Then Ap2 = CInt(line_string)
                                If Numfields = 5 Then Dominanzeffekte = CInt(line_string)
                                If Numfields = 6 Then BetaMLM = CDbl(line_string)
                                If Numfields = 7 Then BetaSE = CDbl(line_string)
                                If Numfields = 8 Then PvalMLM = CDbl(line_string)
                                If Numfields = 9 Then Povermean = CDbl(line_string)
                                If Numfields = 10 Then PvalAdd = CDbl(line_string)
                                If Numfields = 11 Then propVerstorbene = CDbl(line_string)
                                If Numfields = 12 Then MAF = CDbl(line_string)
                                If Numfields = 13 Then SNP1 = CDbl(line_string)
                                If Numfields = 14 Then SNP2 = CDbl(line_string)
                                If Numfields = 15 Then R2Mod = CDbl(line_string)
                                If Numfields = 16 Then SnpChr = CDbl(line_string)
                                If Numfields = 17 Then SnpPos = CDbl(line_string)
                                If Numfields = 18 Then Ploci = CDbl(line_string)

                            Next

                            ' The MLM test uses the additive p-value in column 10. A value of
                            ' exactly 0 is never treated as significant, nor is a "None" row.
                            If ID_loc <> "None" And PvalAdd <> 0 And PvalAdd < isP_val Then

                                ' The name lookup and list updates follow the same rules as the
                                ' GLM scan.
                                select_SNP = 0
                                For z = 1 To NumLoci
                                    If NamLocus(z) = ID_loc Then
                                        select_SNP = z
                                        Exit For
                                    End If
                                Next z


                                IdentifiedLocus(select_SNP) = 1
                                N_Ident_Loci = N_Ident_Loci + 1

                                ReDim Preserve ID_Ident_loci(0 To N_Ident_Loci)
                                ReDim Preserve Correct_Ident_loci(0 To N_Ident_Loci)
                                ReDim Preserve R2_Ident_Loci(0 To N_Ident_Loci)
                                ID_Ident_loci(N_Ident_Loci) = select_SNP
                                R2_Ident_Loci(N_Ident_Loci) = R2Mod
                                Correct_Ident_loci(N_Ident_Loci) = 0

                                sum_r2_all = sum_r2_all + R2Mod

                                If selectedLocus(select_SNP) = 1 Then
                                    sum_r2_sel = sum_r2_sel + R2Mod
                                    prop_true_pos = prop_true_pos + 1
                                    Correct_Ident_loci(N_Ident_Loci) = 1
                                End If

                            End If

                        End If


                    Loop
                End Using
                ProgressBar1.Value = 0
            End If
            ' ..........................................................


            sum_r2_all = sum_r2_all - sum_r2_sel
            ' sum_r2_all was reduced by sum_r2_sel just before this, so TextBox6 shows the R² of
            ' false-positive hits only. For example, 0.45 over all hits and 0.30 for true
            ' positives shows 0.15.
            sum_r2_sel = Math.Round(sum_r2_sel, 3, MidpointRounding.AwayFromZero)
            sum_r2_all = Math.Round(sum_r2_all, 3, MidpointRounding.AwayFromZero)

            ' TextBox10 gets the raw count of true positives, taken before prop_true_pos becomes a
            ' proportion.
            TextBox10.Text = prop_true_pos
            ' For example, 7 true positives out of 10 significant SNPs gives 0.7.
            ' With no significant SNP both proportions stay 0.
            If N_Ident_Loci > 0 Then prop_true_pos = prop_true_pos / N_Ident_Loci
            prop_true_pos = Math.Round(prop_true_pos, 3, MidpointRounding.AwayFromZero)
            ' The false-positive share is the complement of the rounded true share, for example 1
            ' - 0.7 = 0.3.
            If N_Ident_Loci > 0 Then prop_false_pos = 1 - prop_true_pos

            TextBox2.Text = N_Ident_Loci
            TextBox3.Text = prop_true_pos
            TextBox4.Text = prop_false_pos
            TextBox5.Text = sum_r2_sel
            TextBox6.Text = sum_r2_all

            ProgressBar1.Value = 1


            ' Button2 appears only when the chosen effects file belongs to the same model as the
            ' scanned statistics file and at least one hit was found.
            If File_Tassel_GLM_effects <> "" And File_Tassel_GLM_Stat <> "" Then
                If N_Ident_Loci > 0 Then Button2.Visible = True
            End If

            If File_Tassel_MLM_effects <> "" And File_Tassel_MLM_Stat <> "" Then
                If N_Ident_Loci > 0 Then Button2.Visible = True
            End If

            ' read_ok becomes 1 only when the whole scan has finished. The label is then reached
            ' by falling through, and no message is shown.
            read_ok = 1
Format_Error:
            If read_ok = 0 Then
                MsgBox("There was a problem with the format / compatibility of the file!")
            End If
        End If


    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim result As DialogResult
        Dim dlg As OpenFileDialog = New OpenFileDialog
        result = dlg.ShowDialog()
        File_Tassel_GLM_Stat = dlg.FileName
        If File_Tassel_GLM_Stat = "" Then Exit Sub
        File_Tassel_MLM_Stat = ""
        Label7.Text = "GLM Analysis"
        Button1.Visible = True
    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub CloseToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem1.Click
        Me.Close()
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Dim result As DialogResult
        Dim dlg As OpenFileDialog = New OpenFileDialog
        result = dlg.ShowDialog()
        If dlg.FileName = "" Then Exit Sub
        File_Tassel_GLM_effects = dlg.FileName
        File_Tassel_MLM_effects = ""
        File_Tassel_MLM_Stat = ""
    End Sub

    ''' <summary>
    ''' Pairs each hit with its simulated and estimated allele effects, writes
    ''' out_estimated_allele_effects.csv and out_genetic_values.csv under ProjectDir\main, and shows
    ''' Pearson correlations for allele effects and genetic values. It relies on the lists Button1
    ''' filled and on the effects file chosen for the same model. Any error, such as a missing
    ''' genome file or a non-numeric generation, jumps to Retour.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim ok, i, L, j As Integer
        Dim line As String
        Dim field As String
        Dim cluster() As String
        Dim ZeilenString As String
        Dim ID_locus_string, Name_Ident_Locus As String
        Dim line_string0, line_string As String
        Dim Pdomin As Double
        Dim SNP1, SNP2, Dominanzeffekte, ID_loc_Int, count_effects, NumCorrect_True_Pos_loci, n As Integer
        Dim ID_Allel As String
        Dim BetaGLM, BetaMLM As Double
        ' Rows are hit indices 1..N_Ident_Loci, and columns 1..4 are alleles A, C, G, T, matching
        ' the letter tests below. Row 0 and column 0 are unused. IdentSNP holds simulated effects
        ' and EffectSNP holds estimates.
        Dim IdentSNP(0 To N_Ident_Loci, 0 To 4) As Object
        Dim EffectSNP(0 To N_Ident_Loci, 0 To 4) As Object
        Dim Genvalue_estimated_sel, Genvalue_estimated_all, Genvalue_simulated As Double
        Dim NumGeneration, Pos, k As Integer
        Dim par As Integer
        Dim ReadString As String
        Dim Genvalue_all() As Double
        Dim Genvalue_est_all() As Double
        Dim Genvalue_est_sel() As Double


        ' Reallocated without Preserve, so estimates from an earlier run are cleared. It is
        ' indexed by locus, not by hit.
        ReDim Effects_Ident_Loci(0 To NumLoci, 0 To 4)


        ok = 0
        On Error GoTo Retour

        ' ..................................................................................................
        For i = 1 To N_Ident_Loci


            ' True positives copy their simulated effects from EffectAllel. False positives get 0
            ' for all four alleles, which later keeps them out of the allele correlation.
            If Correct_Ident_loci(i) = 1 Then
                Pos = ID_Ident_loci(i)
                For Ap = 1 To 4

                    IdentSNP(i, Ap) = EffectAllel(Pos, Ap)
                Next

            Else

                For Ap = 1 To 4

                    IdentSNP(i, Ap) = 0
                Next
            End If

        Next


        ' xx ..................................................................................................
        'Einlesen the SNP-Effekte des GLM
        '  ..................................................................................................


        If File_Tassel_GLM_effects <> "" Then
            ' At most one effects path is set, since choosing one clears the other, so only one of
            ' the two reading blocks runs.
            Label19.Text = "Analyse allele effects"

            ProgressBar1.Minimum = 1
            ProgressBar1.Maximum = NumLoci
            ' The progress value counts changes of the locus name in column 2. Rows must be
            ' grouped by locus, and the number of groups must stay within 1..NumLoci for the bar
            ' to accept it.
            Dim clust As String = ""
            Dim count_The_clusts As Integer
            Dim Name_Clust As String = ""


            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(File_Tassel_GLM_effects)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.Delimiters = New String() {vbTab}


                ' Row 0 is the header and is skipped.
                i = -1
                Do While Not MyReader.EndOfData
                    i = i + 1
                    cluster = MyReader.ReadFields

                    j = 0

                    If i > 0 Then

                        For Each field In cluster
                            j = j + 1

                            line_string0 = field
                            If DigitalCode = 1 Then
                                line_string = line_string0.Replace(".", (","))
                            Else
                                line_string = line_string0.Replace(",", ("."))
                            End If

                            ' GLM effect columns: 2 is the locus name matched below, 6 is the
                            ' allele letter and 7 is the estimate.
                            If j = 1 Then ID_locus_string = line_string
                            If j = 2 Then
                                clust = line_string

                                If clust <> Name_Clust Then
                                    count_The_clusts = count_The_clusts + 1
                                    Name_Clust = clust
                                End If
                                ProgressBar1.Value = count_The_clusts
                                Application.DoEvents()

                            End If
                            If j = 3 Then SNP1 = CInt(line_string)
                            If j = 4 Then SNP2 = CInt(line_string)
                            If j = 5 Then Dominanzeffekte = CInt(line_string)
                            If j = 6 Then ID_Allel$ = line_string
                            If j = 7 Then BetaGLM = CDbl(line_string)
                            If j = 8 Then Pdomin = CInt(line_string)

                        Next

                        ' Finds the first hit whose locus name equals this row's name. Only that
                        ' hit index gets the estimate in EffectSNP, while Effects_Ident_Loci is
                        ' keyed by locus. Alleles other than A, C, G and T are ignored.
                        For j = 1 To N_Ident_Loci
                            Name_Ident_Locus = NamLocus(ID_Ident_loci(j))
                            ID_loc_Int = ID_Ident_loci(j)
                            If clust = Name_Ident_Locus Then
                                If ID_Allel$ = "A" Then
                                    ' Each allele's effect is stored as half the estimate, so a
                                    ' BetaGLM of 0.8 gives 0.4 for that allele.
                                    EffectSNP(j, 1) = BetaGLM / 2
                                    Effects_Ident_Loci(ID_loc_Int, 1) = BetaGLM / 2
                                End If
                                If ID_Allel$ = "C" Then
                                    EffectSNP(j, 2) = BetaGLM / 2
                                    Effects_Ident_Loci(ID_loc_Int, 2) = BetaGLM / 2
                                End If
                                If ID_Allel$ = "G" Then
                                    EffectSNP(j, 3) = BetaGLM / 2
                                    Effects_Ident_Loci(ID_loc_Int, 3) = BetaGLM / 2
                                End If
                                If ID_Allel$ = "T" Then
                                    EffectSNP(j, 4) = BetaGLM / 2
                                    Effects_Ident_Loci(ID_loc_Int, 4) = BetaGLM / 2
                                End If
                                Exit For
                            End If
                        Next j

                    End If
                Loop
            End Using

        End If

        ' xx ..................................................................................................
        'Einlesen the SNP-Effekte MLM
        '  ..................................................................................................
        If File_Tassel_MLM_effects <> "" Then
            Label19.Text = "Analyse allele effects"
            ProgressBar1.Minimum = 1
            ProgressBar1.Maximum = NumLoci

            Dim clust As String = ""
            Dim count_The_clusts As Integer
            Dim Name_Clust As String = ""


            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(File_Tassel_MLM_effects)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.Delimiters = New String() {vbTab}


                i = -1
                Do While Not MyReader.EndOfData
                    i = i + 1
                    cluster = MyReader.ReadFields

                    j = 0

                    If i > 0 Then

                        For Each field In cluster
                            j = j + 1

                            line_string0 = field
                            If DigitalCode = 1 Then
                                line_string = line_string0.Replace(".", (","))
                            Else
                                line_string = line_string0.Replace(",", ("."))
                            End If

                            If j = 1 Then ID_locus_string = line_string
                            If j = 2 Then
                                clust = line_string

                                If clust <> Name_Clust Then
                                    count_The_clusts = count_The_clusts + 1
                                    Name_Clust = clust
                                End If
                                ProgressBar1.Value = count_The_clusts
                                Application.DoEvents()

                            End If
                            If j = 3 Then SNP1 = CInt(line_string)
                            If j = 4 Then SNP2 = CInt(line_string)
                            ' MLM effect rows have no dominance column, so the allele letter is
                            ' column 5 and the estimate is column 6.
                            If j = 5 Then ID_Allel$ = line_string
                            If j = 6 Then BetaMLM = CDbl(line_string)
                            If j = 7 Then Pdomin = CInt(line_string)

                        Next

                        For j = 1 To N_Ident_Loci

                            Name_Ident_Locus = NamLocus(ID_Ident_loci(j))
                            ID_loc_Int = ID_Ident_loci(j)
                            If clust = Name_Ident_Locus Then
                                If ID_Allel$ = "A" Then
                                    ' The estimate is halved as in the GLM block, so a BetaMLM of
                                    ' -0.3 stores -0.15.
                                    EffectSNP(j, 1) = BetaMLM / 2
                                    Effects_Ident_Loci(ID_loc_Int, 1) = BetaMLM / 2
                                End If
                                If ID_Allel$ = "C" Then
                                    EffectSNP(j, 2) = BetaMLM / 2
                                    Effects_Ident_Loci(ID_loc_Int, 2) = BetaMLM / 2
                                End If
                                If ID_Allel$ = "G" Then
                                    EffectSNP(j, 3) = BetaMLM / 2
                                    Effects_Ident_Loci(ID_loc_Int, 3) = BetaMLM / 2
                                End If
                                If ID_Allel$ = "T" Then
                                    EffectSNP(j, 4) = BetaMLM / 2
                                    Effects_Ident_Loci(ID_loc_Int, 4) = BetaMLM / 2
                                End If
                                Exit For
                            End If

                        Next j

                    End If

                Loop
            End Using

        End If

        ' From here on, Effects_Ident_Loci holds the estimates that the export menu writes.
        ToolStripMenuItem4.Enabled = True


        '   xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
        '.................Korrelation Modell-Parameter ........

        If File_Tassel_MLM_effects <> "" Or File_Tassel_GLM_effects <> "" Then
            ' The allele-level comparison runs only if an effects file was read.
            Dim PearsonCoeff As Double
            Dim File_estimate As String
            File_estimate = ProjectDir & "\main\out_estimated_allele_effects.csv"
            ' File number 2 is reused for out_genetic_values.csv below, so it must be closed
            ' before that file opens.
            FileOpen(2, File_estimate, OpenMode.Output)
            line = "No" & vbTab & "ID" & vbTab & "LocusName" & vbTab & "Allele" & vbTab & "Sim_effect" & vbTab & "Estimated_effect" & vbTab & "true_positive"
            PrintLine(2, line)
            ' Sized for four alleles per hit, with filled entries starting at index 1.
            Dim IdentSNP_effect(0 To N_Ident_Loci * 4) As Double
            Dim EffectSNP_effect(0 To N_Ident_Loci * 4) As Double

            count_effects = 0
            For i = 1 To N_Ident_Loci

                For j = 1 To 4
                    ' Only alleles with a non-zero simulated effect and a non-zero estimate go
                    ' into the allele correlation. False positives have simulated effects of 0, so
                    ' they never enter. Filled entries run from index 1 to count_effects.
                    If IdentSNP(i, j) <> 0 And EffectSNP(i, j) <> 0 Then
                        count_effects = count_effects + 1
                        IdentSNP_effect(count_effects) = IdentSNP(i, j)
                        EffectSNP_effect(count_effects) = EffectSNP(i, j)
                    End If
                Next

            Next
            ' An allele never given an estimate still holds Nothing in EffectSNP, which the
            ' late-bound comparison above treats as 0. PearsonCorrelation receives the count and
            ' two arrays whose entries 1..count_effects are filled.
            PearsonCoeff = PearsonCorrelation(count_effects, IdentSNP_effect, EffectSNP_effect)
            PearsonCoeff = Math.Round(PearsonCoeff, 3, MidpointRounding.AwayFromZero)
            TextBox7.Text = PearsonCoeff

            ' .........................................................................................

            Dim Significant_loc As Integer


            ' The first pass counts true-positive hits to size the arrays. A locus hit twice
            ' counts twice.
            count_effects = 0
            For i = 1 To N_Ident_Loci
                Significant_loc = ID_Ident_loci(i)
                If selectedLocus(Significant_loc) = 1 Then
                    count_effects = count_effects + 1
                End If
            Next i

            Dim sel_I_effect(0 To count_effects * 4) As Double
            Dim sel_E_effect(0 To count_effects * 4) As Double

            count_effects = 0
            line = ""
            ' The second pass writes all four alleles of each true positive, zeros included, and
            ' numbers the loci 1, 2, … through NumCorrect_True_Pos_loci. The last column is 1 on
            ' these rows, since Correct_Ident_loci was set from the same selectedLocus test.
            For i = 1 To N_Ident_Loci

                Significant_loc = ID_Ident_loci(i)
                If selectedLocus(Significant_loc) = 1 Then
                    NumCorrect_True_Pos_loci = NumCorrect_True_Pos_loci + 1
                    For j = 1 To 4
                        count_effects = count_effects + 1
                        sel_I_effect(count_effects) = IdentSNP(i, j)
                        sel_E_effect(count_effects) = EffectSNP(i, j)
                        Dim IdentAllel_sel_true As String = ""
                        If j = 1 Then IdentAllel_sel_true = "A"
                        If j = 2 Then IdentAllel_sel_true = "C"
                        If j = 3 Then IdentAllel_sel_true = "G"
                        If j = 4 Then IdentAllel_sel_true = "T"
                        line = NumCorrect_True_Pos_loci & vbTab & Significant_loc & vbTab & NamLocus(Significant_loc) & vbTab & IdentAllel_sel_true & vbTab & IdentSNP(i, j) _
                               & vbTab & EffectSNP(i, j) & vbTab & Correct_Ident_loci(i)
                        PrintLine(2, line)
                    Next
                End If
            Next i
            FileClose(2)
            Dim PearsonCoeff2 As Double
            PearsonCoeff2 = PearsonCorrelation(count_effects, sel_I_effect, sel_E_effect)
            PearsonCoeff2 = Math.Round(PearsonCoeff2, 3, MidpointRounding.AwayFromZero)


            ProgressBar1.Value = 1
            Label19.Text = "..."


        End If

        Dim File_genvalues As String
        File_genvalues = ProjectDir & "\main\out_genetic_values.csv"
        ' File number 2 now holds the genetic-value table, with one row per individual.
        FileOpen(2, File_genvalues, OpenMode.Output)
        line = "No" & vbTab & "GenvalueSimulated" & vbTab & "GenvalueEsitmated_all_SNPs" & vbTab & "GenvaluesEstimated_true_positive_SNPs"
        PrintLine(2, line)
        n = NumParents

        ' When NumGen is above 0, the user picks a generation, and text that CInt cannot convert
        ' raises an error that goes to Retour. Otherwise the parents, generation 0, are used.
        If NumGen > 0 Then
            NumGeneration = CInt(InputBox("Which Generation: 0-" & NumGen & " ?", "", "", -1, -1))
        Else
            NumGeneration = 0
            MsgBox("The genetic values will be computed for the parents!")
        End If

        If NumGeneration = 0 Then TextBox12.Text = "Parents"
        If NumGeneration > 0 Then TextBox12.Text = "F " & NumGeneration

        TextBox8.Text = ""
        TextBox11.Text = ""

        ' Every generation is read as NumParents individuals numbered 1..n. The arrays keep index
        ' 0 unused.
        n = NumParents
        ReDim Genvalue_all(0 To n)
        ReDim Genvalue_est_all(0 To n)
        ReDim Genvalue_est_sel(0 To n)
        ProgressBar1.Minimum = 1
        ProgressBar1.Maximum = n

        For par = 1 To n


            ' For example, generation 2 and individual 5 read ProjectDir\F2\F2_5.txt, and
            ' generation 0 reads ProjectDir\Parents\P_5.txt.
            If NumGeneration = 0 Then
                ReadString = ProjectDir & "\Parents\"
                ReadString = ReadString & "P_" & par & ".txt"
            Else
                ReadString = ProjectDir & "\F" & NumGeneration & "\"
                ReadString = ReadString & "F" & NumGeneration & "_" & par & ".txt"
            End If

            If NumGeneration = 0 Then Label19.Text = "Reads genome files of parents"
            If NumGeneration > 0 Then Label19.Text = "Reads genome files of F " & NumGeneration
            ' L is not used earlier in this method, so it starts at 0 and the bar runs 1..n.
            L = L + 1
            ProgressBar1.Value = L
            Application.DoEvents()

            FileOpen(1, ReadString, OpenMode.Input)
            ' Two lines are read and discarded, then NumLoci pairs of allele codes are read in
            ' locus order.
            ZeilenString = LineInput(1)
            ZeilenString = LineInput(1)
            Genvalue_simulated = 0
            Genvalue_estimated_all = 0
            Genvalue_estimated_sel = 0

            ' Three sums are kept per individual: simulated over loci flagged in selectedLocus
            ' using EffectAllel, estimated over every identified locus, and estimated over loci
            ' both identified and selected. Each allele copy adds the effect of its code k from 1
            ' to 4, so codes outside 1..4 add nothing. With codes 1 and 3 and effects 0.4 (A) and
            ' -0.1 (G) a locus adds 0.3, and a homozygous 1/1 adds 0.8.
            For i = 1 To NumLoci

                Input(1, SNP1)
                Input(1, SNP2)

                If selectedLocus(i) = 1 Then
                    For k = 1 To 4
                        If SNP1 = k Then
                            Genvalue_simulated = Genvalue_simulated + EffectAllel(i, k)
                        End If
                        If SNP2 = k Then
                            Genvalue_simulated = Genvalue_simulated + EffectAllel(i, k)
                        End If
                    Next
                End If


                If IdentifiedLocus(i) = 1 Then
                    For k = 1 To 4
                        If SNP1 = k Then
                            Genvalue_estimated_all = Genvalue_estimated_all + Effects_Ident_Loci(i, k)
                        End If
                        If SNP2 = k Then
                            Genvalue_estimated_all = Genvalue_estimated_all + Effects_Ident_Loci(i, k)
                        End If
                    Next
                End If

                If IdentifiedLocus(i) = 1 And selectedLocus(i) = 1 Then
                    For k = 1 To 4
                        If SNP1 = k Then
                            Genvalue_estimated_sel = Genvalue_estimated_sel + Effects_Ident_Loci(i, k)
                        End If
                        If SNP2 = k Then
                            Genvalue_estimated_sel = Genvalue_estimated_sel + Effects_Ident_Loci(i, k)
                        End If
                    Next
                End If


            Next i


            FileClose(1)
            Genvalue_all(par) = Genvalue_simulated
            Genvalue_est_all(par) = Genvalue_estimated_all
            Genvalue_est_sel(par) = Genvalue_estimated_sel

            line = par & vbTab & Genvalue_simulated & vbTab & Genvalue_estimated_all & vbTab & Genvalue_estimated_sel

            PrintLine(2, line)
        Next


        FileClose(2)
        Dim PearsonCoeffGenvalueAll, PearsonCoeffGenvalueSel As Double
        ' Both correlations run over the n individuals, whose entries 1..n are filled.
        PearsonCoeffGenvalueAll = PearsonCorrelation(n, Genvalue_all, Genvalue_est_all)
        PearsonCoeffGenvalueAll = Math.Round(PearsonCoeffGenvalueAll, 3, MidpointRounding.AwayFromZero)
        TextBox8.Text = PearsonCoeffGenvalueAll
        PearsonCoeffGenvalueSel = PearsonCorrelation(n, Genvalue_all, Genvalue_est_sel)
        PearsonCoeffGenvalueSel = Math.Round(PearsonCoeffGenvalueSel, 3, MidpointRounding.AwayFromZero)
        TextBox11.Text = PearsonCoeffGenvalueSel

        ProgressBar1.Value = 1
        Label19.Text = "..."
        ' ok = 1 lets control fall through Retour without closing files or showing the message.
        ok = 1


Retour:
        If ok = 0 Then
            ' Closes both file numbers in case the error left either one open.
            FileClose(1, 2)
            MsgBox("There was a problem with the format / compatibility of the file!")

        End If
    End Sub

    Private Sub TextBox10_TextChanged(sender As Object, e As EventArgs) Handles TextBox10.TextChanged

    End Sub

    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click

    End Sub


    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Dim result As DialogResult
        Dim dlg As OpenFileDialog = New OpenFileDialog
        result = dlg.ShowDialog()
        If dlg.FileName = "" Then Exit Sub
        File_Tassel_MLM_effects = dlg.FileName
        File_Tassel_GLM_effects = ""
        File_Tassel_GLM_Stat = ""
    End Sub

    ''' <summary>
    ''' Writes one row per hit with the locus index, name, true-positive flag and the four estimated
    ''' effects in A, C, G, T order. A locus hit twice appears twice.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click

        If N_Ident_Loci = 0 Then
            MsgBox("There are no estimated allele effects! Do GWAS analysis first!")
            Exit Sub
        End If

        Dim saveFileDialog1 As New SaveFileDialog()
        saveFileDialog1.Filter = "TXT Files (*.txt)|*.txt"
        saveFileDialog1.Title = "Save File"
        saveFileDialog1.ShowDialog()

        ' A cancelled dialog gives an empty name.
        Dim File_out As String = saveFileDialog1.FileName

        If File_out <> "" Then
            MsgBox("The new file is = " & File_out)

        End If


        ' The shared path is set before the empty check, so cancelling leaves
        ' File_Estimated_Allele_Effects empty.
        File_Estimated_Allele_Effects = File_out
        If File_out = "" Then Exit Sub
        Dim linestring1 As String = ""
        FileOpen(1, File_out, OpenMode.Output)
        Dim i, ID_Loc As Integer
        linestring1 = "No_SNP" & vbTab & "Name_SNP" & vbTab & "True_Positive" & vbTab & "Effect_A" & vbTab & "Effect_C" & vbTab & "Effect_G" & vbTab & "Effect_T"
        PrintLine(1, linestring1)
        For i = 1 To N_Ident_Loci
            linestring1 = ""
            ID_Loc = ID_Ident_loci(i)

            linestring1 = ID_Loc & vbTab & NamLocus(ID_Loc) & vbTab & Correct_Ident_loci(i) & vbTab & Effects_Ident_Loci(ID_Loc, 1) & vbTab & Effects_Ident_Loci(ID_Loc, 2) & vbTab & Effects_Ident_Loci(ID_Loc, 3) & vbTab & Effects_Ident_Loci(ID_Loc, 4)
            PrintLine(1, linestring1)
        Next i
        FileClose(1)
    End Sub
End Class
