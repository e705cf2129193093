' Simulates offspring by recombining two parental genotypes, writes one text file per offspring,
' and runs genomic BLUP prediction through an R script. NewSeed builds each offspring from the
' genotype strings in slot a of P1_G and P2_G. It fills the true genetic value, the
' segregating-locus effects and, when gBLUP is selected, the SNP string in Genotypes_Pop2.
' Ref_Genotypes_Trans and Test_Genotypes_Trans turn two-character-per-SNP strings into
' tab-separated -1/0/1 rows, which gBLUP writes to genotypes.txt beside phenotypes.txt. gBLUP then
' launches R, waits for output.txt, reads the predictions into BlupValue and sets Accuracy, and
' afterwards replaces or restores the training set held in Genotypes_Pop1 and Phenotypes_Pop1.
' Estimate_GenValues_parents sums identified-locus effects from the parent files.
Partial Public Class frmSim
    Inherits System.Windows.Forms.Form

    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label20 As System.Windows.Forms.Label

    ''' <summary>
    ''' Per-slot genotype strings of the two parents, indexed by the same number a that NewSeed uses
    ''' as its file number; each locus takes 5 characters, with the two allele codes at offsets 0
    ''' and 2.
    ''' </summary>
    Dim P1_G() As String
    Dim P2_G() As String
    ''' <summary>
    ''' Set to 1 by NewSeed for slot a only after its offspring file is closed, so a value of 1
    ''' means that file is complete.
    ''' </summary>
    Dim Deliverable_Th() As Integer
    ''' <summary>
    ''' The two header lines written at the top of each offspring file, indexed by offspring j.
    ''' </summary>
    Dim File_W() As String
    Dim File_M() As String
    ''' <summary>
    ''' N_Pop1 is the number of training rows and N_Pop2 the number of prediction rows; the R script
    ''' splits genotypes.txt at row N_Pop1.
    ''' </summary>
    Dim N_Pop1 As Integer
    Dim N_Pop2 As Integer
    Dim Genotypes_Pop1() As String
    Dim Genotypes_Pop2() As String
    Dim Phenotypes_Pop1() As Double
    Dim Phenotypes_Pop2() As Double
    ''' <summary>
    ''' Copies of the parents' phenotypes taken in the first generation, used to restore the
    ''' training set when optKeepTrainingSet is 1.
    ''' </summary>
    Dim Phenotypes_Stab_1() As Double
    Dim Genotypes_Stab_1() As String
    ''' <summary>
    ''' Predicted values for the prediction rows, 1-based, filled from the third column of
    ''' output.txt.
    ''' </summary>
    Dim BlupValue() As Double
    Dim Accuracy As Double
    ''' <summary>
    ''' Set before each Multi_R1 call; in gBLUP the calls differ only in this value (1, 2 or 3).
    ''' </summary>
    Dim MultiThread As Integer

    Dim Ref_Genotypes() As String
    Dim Test_Genotypes() As String

    ''' <summary>
    ''' Writes offspring j of generation i to its own file, using a as both the file number and the
    ''' slot of P1_G, P2_G and Deliverable_Th. Gamete w is drawn from the first parent's two strands
    ''' and gamete m from the second parent's.
    ''' </summary>
    Private Sub NewSeed(a As Integer, i As Integer, j As Integer)  'Offspring

        Dim filename As String
        Dim w1 As Object, m1 As Object
        Dim w2 As Object, m2 As Object
        Dim dataRead As String
        Dim w As Object
        Dim m As Object
        Dim Cross_Flag_w As Integer
        Dim Cross_Flag_m As Integer
        Dim q As Integer
        Dim Jump_crossover As Double
        Dim J_c As Integer
        Dim s As Integer
        Dim rnd_cross_w As Double
        Dim rnd_cross_m As Double
        Dim counter As Integer
        Dim flagHet As Double
        Dim chromosome As Integer

        Dim qq As Integer
        Dim bb As Integer
        Dim cc As Integer

        ' File name is F<generation>_<offspring>.txt under Dir_1; the two header lines come first
        ' and then one "w<TAB>m" line per locus, the layout Estimate_GenValues_parents reads back.
        filename = Dir_1 & "F" & i & "_" & j & ".txt"

        FileOpen(a, filename, OpenMode.Output)

        PrintLine(a, File_W(j))
        PrintLine(a, File_M(j))

        ' The accumulators for this offspring start at zero because they are only ever added to in
        ' the locus loop.
        flagHet = 0
        genValue(j) = 0
        Estimated_Gen_Value_Offspring(j) = 0

        cc = 0
        bb = 0

        ' Loci are split into equal blocks of J_c loci per chromosome. CInt rounds to the nearest
        ' integer, so 1000 loci on 3 chromosomes gives blocks of 333, and locus 1000 starts a
        ' fourth block.
        J_c = CInt(NumLoci / NumChrom)

        ' Per-locus switch probability, so a block of J_c loci expects about CrossOver switches;
        ' e.g. CrossOver 1 with J_c 100 gives 0.01 per locus.
        Jump_crossover = CrossOver / J_c  'crossover rate/(number of loci/number of chromosomes

        chromosome = 1

        qq = 0

        Randomize()  'recombination

        ' qq is the position inside the current block, running 1..J_c and then restarting at 1.
        For counter = 1 To NumLoci

            qq = qq + 1

            If qq > J_c Then
                chromosome = chromosome + 1
                qq = 1
            End If

            ' At the first locus of each block, each gamete independently picks its starting
            ' strand with probability 0.5; Cross_Flag 1 means the first strand (offset 0), and q/s
            ' always hold its opposite.
            If qq = 1 Then

                rnd_cross_w = Rnd()

                If rnd_cross_w <= 0.5 Then
                    Cross_Flag_w = 1
                    q = 0
                Else
                    Cross_Flag_w = 0
                    q = 1
                End If

                rnd_cross_m = Rnd()

                If rnd_cross_m <= 0.5 Then
                    Cross_Flag_m = 1
                    s = 0
                Else
                    Cross_Flag_m = 0
                    s = 1
                End If

            End If

            ' Inside a block, each gamete switches strand with probability Jump_crossover,
            ' independently for w and m; a switch toggles the flag and its partner together.
            If qq > 1 Then

                rnd_cross_w = Rnd()

                If rnd_cross_w <= Jump_crossover Then
                    If Cross_Flag_w = 1 Then
                        Cross_Flag_w = 0
                        q = 1
                    ElseIf q = 1 Then
                        Cross_Flag_w = 1
                        q = 0
                    End If
                End If

                rnd_cross_w = Rnd()

                If rnd_cross_w <= Jump_crossover Then
                    If Cross_Flag_m = 1 Then
                        Cross_Flag_m = 0
                        s = 1
                    ElseIf s = 1 Then
                        Cross_Flag_m = 1
                        s = 0
                    End If
                End If

            End If

            ' Character offsets of this locus's two alleles; e.g. locus 3 gives offsets 10 and 12.
            Dim accL As Integer = (counter - 1) * 5
            Dim accM As Integer = ((counter - 1) * 5) + 2

            w1 = P1_G(a)(accL)
            m1 = P1_G(a)(accM)

            w2 = P2_G(a)(accL)
            m2 = P2_G(a)(accM)

            If Cross_Flag_w = 1 Then
                w = w1
            Else
                w = m1
            End If

            If Cross_Flag_m = 1 Then
                m = w2
            Else
                m = m2
            End If

            ' Counts heterozygous loci, compared as the allele characters.
            If w <> m Then
                flagHet = flagHet + 1
            End If

            dataRead = w & vbTab & m

            PrintLine(a, dataRead)

            ' bb and cc are advanced together, so both index the same position among the selected
            ' (segregating) loci.
            If selectedLocus(counter) = 1 Then 'countnumber of loci

                bb = bb + 1

                w_cL(j, bb) = Val(w)
                m_cL(j, bb) = Val(m)

                cc = cc + 1
                SL_Effects(j, cc) = 0

                Dim e As Integer
                ' Only allele codes 1 to 4 carry effects; any other code adds nothing to genValue
                ' or SL_Effects. A homozygous locus adds its effect twice.
                For e = 1 To 4

                    If Val(w) = e Then

                        genValue(j) = genValue(j) + EffectAllel(counter, e)

                        SL_Effects(j, cc) = SL_Effects(j, cc) + EffectAllel(counter, e)  ' effects of Seg. Loci

                        ' FreqAllel_Gen is indexed by generation i, not by offspring, so it counts
                        ' effect-carrying allele copies over all offspring of the generation.
                        If EffectAllel(counter, e) <> 0 Then
                            FreqAllel_Gen(i, cc) = FreqAllel_Gen(i, cc) + 1  'calculate the allele frequency of every selected locus, not matter which effect
                        End If
                    End If

                    If Val(m) = e Then

                        genValue(j) = genValue(j) + EffectAllel(counter, e)

                        SL_Effects(j, cc) = SL_Effects(j, cc) + EffectAllel(counter, e)  ' effects of Seg. Loci

                        If EffectAllel(counter, e) <> 0 Then
                            FreqAllel_Gen(i, cc) = FreqAllel_Gen(i, cc) + 1  'calculate the allele frequency of every selected locus, not matter which effect
                        End If

                    End If
                Next

            End If

            ' Appends two characters per chosen SNP, the 2-characters-per-SNP layout that
            ' Test_Genotypes_Trans reads. The string is only appended to here, so it must start
            ' empty for each offspring.
            If opt_Select_Ind = 6 Then 'Ind = 6 -> gBLUP

                If SNPselectedgBLUP(counter) = 1 Then

                    Genotypes_Pop2(j) = Genotypes_Pop2(j) & w & m

                End If

            End If

            ' Option 4 estimates the value from identified-locus effects alone, using the same
            ' summation as Estimate_GenValues_parents.
            If opt_Select_Ind = 4 Then

                If IdentifiedLocus(counter) = 1 Then

                    Dim e As Integer
                    For e = 1 To 4

                        If Val(w) = e Then

                            Estimated_Gen_Value_Offspring(j) = Estimated_Gen_Value_Offspring(j) + Effects_Ident_Loci(counter, e)

                        End If

                        If Val(m) = e Then

                            Estimated_Gen_Value_Offspring(j) = Estimated_Gen_Value_Offspring(j) + Effects_Ident_Loci(counter, e)

                        End If

                    Next

                End If

            End If

        Next

        ' Adds this offspring's share of heterozygous loci, e.g. 250 of 1000 adds 0.25, so Het(i)
        ' is a sum over the generation's offspring.
        Het(i) = Het(i) + (flagHet / NumLoci)

        FileClose(a)

        Deliverable_Th(a) = 1

    End Sub

    ''' <summary>
    ''' Runs one genomic prediction round for generation i. Generation 1 trains on the parents;
    ''' every positive i rebuilds the input files, runs R and updates Accuracy and the next training
    ''' set.
    ''' </summary>
    Private Sub gBLUP(i As Integer)

        Dim q As Integer
        Dim qq As Integer
        Dim dataRead As String
        Dim filename As String
        Dim filenameR As String
        Dim script As String
        Dim Cline As String
        Dim fileLocation As String
        Dim countDel As Integer
        Dim R_p As System.Diagnostics.Process
        Dim Pb As String

        ' Only the first call takes the parents as both training and prediction population,
        ' copying Pop1 into Pop2.
        If i = 1 Then

            Label20.Text = "gBLUP - reading data of patent files!"
            Label20.Visible = True
            Application.DoEvents()

            N_Pop1 = NumParents 'all parents used for training population

            ReDim BlupValue(N_Pop1)
            ReDim Genotypes_Pop1(N_Pop1)
            ReDim Phenotypes_Pop1(N_Pop1)

            ReDim Genotypes_Stab_1(N_Pop1)
            ReDim Phenotypes_Stab_1(N_Pop1)

            For q = 1 To NumParents

                ' The phenotypes go into two arrays: Phenotypes_Pop1 is later overwritten by the
                ' next training set, while Phenotypes_Stab_1 keeps the parents.
                Phenotypes_Pop1(q) = Phenotype(q)   'phenotypes of the stabilizing population -> should be not deleted
                Phenotypes_Stab_1(q) = Phenotype(q)

            Next

            ReDim Genotypes_Pop1(NumParents)

            MultiThread = 1

            Multi_R1()  'reading all the genotypes of the parents

            ReDim Genotypes_Pop2(NumParents)
            ReDim Phenotypes_Pop2(NumParents)

            For q = 1 To NumParents

                Genotypes_Pop2(q) = Genotypes_Pop1(q) 'genotypes of the training population (which are used for validation
                Phenotypes_Pop2(q) = Phenotypes_Pop1(q) 'phenotypes of the training population
            Next

            Label20.Visible = False

        End If

        If i > 0 Then

            Label20.Text = "gBLUP - preparing data for analysis in R! => genotypes"
            Label20.Visible = True
            Application.DoEvents()

            filename = Path_R_Dir & "genotypes.txt"
            filenameR = Path_R_Dir & "phenotypes.txt"

            ' optGengBLUP 1 trains on N_Pop1 reference rows and predicts N_Pop2 test rows; 0 uses
            ' the N_Pop2 individuals for both.
            If optGengBLUP = 1 Then 'different individuals
                ReDim Ref_Genotypes(N_Pop1)
                ReDim Test_Genotypes(N_Pop2)
            Else
                ReDim Ref_Genotypes(N_Pop2)
                ReDim Test_Genotypes(N_Pop2)
            End If

            If optGengBLUP = 1 Then 'different individuals

                ProgressBar2.Visible = True

                Label20.Text = "gBLUP - preparing data for R! => reference genotypes "
                Label20.Visible = True
                Application.DoEvents()

                MultiThread = 2
                Multi_R1()

                ProgressBar2.Visible = True

                Label20.Text = "gBLUP - preparing data for R! => test genotypes "
                Label20.Visible = True
                Application.DoEvents()

                MultiThread = 3

                Multi_R1()

            End If

            If optGengBLUP = 0 Then 'same individuals

                ProgressBar2.Visible = True

                Label20.Text = "gBLUP - preparing data for R! => genotypes"
                Label20.Visible = True
                Application.DoEvents()

                MultiThread = 3
                Multi_R1()

            End If

            ' genotypes.txt has no header: rows 1..N_Pop1 are training rows and the rest are
            ' prediction rows. Each row begins with a tab, which R's default whitespace separator
            ' ignores.
            FileOpen(1, filename, OpenMode.Output)

            If optGengBLUP = 1 Then  'different individuals

                For q = 1 To N_Pop1 'first population
                    PrintLine(1, Ref_Genotypes(q))
                Next

                For q = 1 To N_Pop2 'second population
                    PrintLine(1, Test_Genotypes(q))
                Next

            Else

                ' The same set is written twice, as training rows and prediction rows. The R split
                ' below uses N_Pop1 as training size, so N_Pop1 takes the size of this set.
                N_Pop1 = N_Pop2
                For q = 1 To N_Pop2 'first population
                    PrintLine(1, Test_Genotypes(q))
                Next

                For q = 1 To N_Pop2 'second population
                    PrintLine(1, Test_Genotypes(q))
                Next

            End If

            FileClose(1)

            Label20.Text = "gBLUP - preparing data for R! => phenotypes"
            Label20.Visible = True
            Application.DoEvents()

            FileOpen(1, filenameR, OpenMode.Output)

            Cline = "ID" & vbTab & NamTrait

            PrintLine(1, Cline)

            ' The IDs are labels only: Tr_ for training rows and Te_ for prediction rows. The
            ' script takes column 2 by position, so the row order must match genotypes.txt.
            If optGengBLUP = 1 Then 'different individuals

                For q = 1 To N_Pop1

                    dataRead = "Tr_" & q & vbTab
                    dataRead = dataRead & Phenotypes_Pop1(q)
                    ' The number is formatted with the current culture, which may use a decimal
                    ' comma; R expects a dot.
                    dataRead = dataRead.Replace(",", ".")
                    Cline = dataRead

                    PrintLine(1, Cline)

                Next

                For q = 1 To N_Pop2

                    dataRead = "Te_" & q & vbTab
                    dataRead = dataRead & Phenotypes_Pop2(q)
                    dataRead = dataRead.Replace(",", ".")
                    Cline = dataRead

                    PrintLine(1, Cline)

                Next

            Else 'same individuals

                For q = 1 To N_Pop2

                    dataRead = "Tr_" & q & vbTab
                    dataRead = dataRead & Phenotypes_Pop2(q)
                    dataRead = dataRead.Replace(",", ".")
                    Cline = dataRead

                    PrintLine(1, Cline)

                Next

                For q = 1 To N_Pop2

                    dataRead = "Te_" & q & vbTab
                    dataRead = dataRead & Phenotypes_Pop2(q)
                    dataRead = dataRead.Replace(",", ".")
                    Cline = dataRead

                    PrintLine(1, Cline)

                Next

            End If

            FileClose(1)

            ' A stale output.txt would end the wait loop at once, so it is removed before R
            ' starts.
            filename = Path_R_Dir & "output.txt"

            If IO.File.Exists(filename) = True Then
                My.Computer.FileSystem.DeleteFile(filename)
            End If

            Label20.Text = "gBLUP - preparing data for analysis in R! => writes script"
            Label20.Visible = True
            Application.DoEvents()

            fileLocation = Path_R_Dir & "R_script.r"

            FileOpen(1, fileLocation, OpenMode.Output)

            script = "# R-scripz gBLUP start!"
            PrintLine(1, script)

            script = "library(rrBLUP)"
            PrintLine(1, script)

            Pb = Path_R_Dir.Replace("\", "/")

            script = "setwd(" & Chr(34) & Pb & Chr(34) & ")"
            PrintLine(1, script)


            filename = "genotypes.txt"

            script = "G <- read.table(" & Chr(34) & filename & Chr(34) & ", head = FALSE)"
            PrintLine(1, script)

            filename = "phenotypes.txt"

            script = "P <- read.table(" & Chr(34) & filename & Chr(34) & ", head = TRUE)"
            PrintLine(1, script)

            script = "y = (P[,2])"
            PrintLine(1, script)

            script = "#split training and prediction"
            PrintLine(1, script)

            ' Row ranges must agree with the row counts written above; e.g. N_Pop1 50 and N_Pop2
            ' 100 give train 1:50 and pred 51:150.
            script = "train <- 1:" & N_Pop1
            PrintLine(1, script)

            script = "pred <- " & (N_Pop1 + 1) & ":" & (N_Pop1 + N_Pop2)
            PrintLine(1, script)

            ' rrBLUP's kinship.BLUP fits the training rows and predicts the G.pred rows with a
            ' ridge-regression kinship. The script also writes correlation.txt, which is not read
            ' back here.
            script = "ans <- kinship.BLUP" & "(" & "y=y[train]," & "G.train=G[train,]," & "G.pred=G[pred,]," & "K.method=" & Chr(34) & "RR" & Chr(34) & ")"
            PrintLine(1, script)

            filename = "output.txt"

            script = "write.table" & "(ans, " & "file =" & Chr(34) & filename & Chr(34) & ", " & "sep = " & Chr(34) & "\t" & Chr(34) & ", " & "row.names = TRUE, " & "col.names = NA)"
            PrintLine(1, script)

            script = "#correlation accuracy"
            PrintLine(1, script)

            script = "corr <- cor(ans$g.pred,y[pred])"
            PrintLine(1, script)

            script = "write.table" & "(corr, " & "file = " & Chr(34) & "correlation.txt" & Chr(34) & ", " & "sep = " & Chr(34) & "\t" & Chr(34) & "," & "row.names = TRUE, " & "col.names = NA)"
            PrintLine(1, script)

            FileClose(1)

            Label20.Text = ""
            Label20.Visible = True
            Application.DoEvents()

            R_p = New System.Diagnostics.Process

            ' Path_R_Script is started directly with the script path, using forward slashes, as
            ' its argument, and the R directory as the working directory.
            R_p.StartInfo.FileName = Path_R_Script

            R_p.StartInfo.WorkingDirectory = Path_R_Dir

            Pb = fileLocation.Replace("\", "/")

            R_p.StartInfo.Arguments = Pb
            R_p.StartInfo.UseShellExecute = False
            R_p.StartInfo.RedirectStandardOutput = False
            R_p.Start()

            countDel = 1

            filename = Path_R_Dir & "output.txt"

            Label20.Text = "gBLUP - executing R-script!"
            Label20.Visible = True
            Application.DoEvents()

            ' Waits until R creates output.txt or ends. countDel starts at 1, so the first time the
            ' file is seen ends the loop; R is then waited for, since it may still be writing the
            ' file. If R ends without writing it, the run stops with a message.
            Do While countDel > 0 And Not R_p.HasExited
                If IO.File.Exists(filename) = True Then
                    countDel = countDel - 1
                End If
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            R_p.WaitForExit()
            R_p.Close()
            If IO.File.Exists(filename) = False Then
                MsgBox("R ended without writing " & filename & " !")
                Exit Sub
            End If

            Label20.Text = "gBLUP - reading predicted breeding values!"
            Label20.Visible = True
            Application.DoEvents()

            ReDim BlupValue(N_Pop2)

            ' The first line of output.txt is the column header that col.names = NA produces,
            ' hence q > 1. The third field of each later line is taken as the next prediction, and
            ' lines beyond N_Pop2 are ignored.
            Using MyReader As New FileIO.TextFieldParser(filename)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.Delimiters = New String() {vbTab}

                q = 0
                qq = 0

                While MyReader.EndOfData <> True

                    q = q + 1

                    Dim fieldsP As String() = MyReader.ReadFields() 'read line

                    Dim currentFieldP As String
                    Dim currentFieldText As String

                    Dim fieldcount As Integer = 0

                    For Each currentFieldP In fieldsP 'read polymorphism

                        fieldcount = fieldcount + 1

                        currentFieldText = currentFieldP

                        If q > 1 And fieldcount = 3 Then

                            qq = qq + 1

                            If qq <= N_Pop2 Then

                                BlupValue(qq) = Val(currentFieldText)

                            End If

                        End If

                    Next

                End While
            End Using

            ' In generation 1 the predictions are compared with the parents' genetic values
            ' (genValue_P); later generations use the offspring values in genValue.
            If i = 1 Then
                Accuracy = PearsonCorrelation(N_Pop1, genValue_P, BlupValue)
            End If

            If i > 1 Then
                Accuracy = PearsonCorrelation(N_Pop2, genValue, BlupValue)
            End If
            ' Rounded to two decimals, halves away from zero, e.g. 0.625 becomes 0.63.
            Accuracy = Math.Round(Accuracy, 2, MidpointRounding.AwayFromZero)

            ' With optKeepTrainingSet 1 the training set goes back to the parents' copies;
            ' otherwise the current prediction population becomes the next training set, and
            ' N_Pop1 changes to match.
            If optKeepTrainingSet = 1 Then

                For q = 1 To N_Pop2

                    Genotypes_Pop1(q) = Genotypes_Stab_1(q)
                    Phenotypes_Pop1(q) = Phenotypes_Stab_1(q)

                Next

            Else

                N_Pop1 = N_Pop2
                ReDim Genotypes_Pop1(N_Pop2), Phenotypes_Pop1(N_Pop2)
                For q = 1 To N_Pop2

                    Genotypes_Pop1(q) = Genotypes_Pop2(q)
                    Phenotypes_Pop1(q) = Phenotypes_Pop2(q)

                Next

            End If

            Label20.Text = ""
            Label20.Visible = False
            Application.DoEvents()

        End If

    End Sub

    ''' <summary>
    ''' For each parent file P_&lt;q&gt;.txt, sums the effects of identified loci over both alleles
    ''' into Estimated_Gen_Value_Parents(q). The progress bar runs from 1 to NumParents.
    ''' </summary>
    Private Sub Estimate_GenValues_parents()

        Dim q As Integer
        Dim filename As String
        Dim Cline As String
        Dim counter As Integer

        ProgressBar2.Minimum = 1
        ProgressBar2.Maximum = NumParents

        ProgressBar2.Visible = True

        Label20.Visible = True
        Label20.Text = "Estimates GWAS based genetic values of parents"

        ReDim Estimated_Gen_Value_Parents(NumParents)

        Dim w As Integer
        Dim m As Integer

        For q = 1 To NumParents

            ProgressBar2.Value = q
            filename = ProjectDir & "\Parents\"

            filename = filename & "P_" & q & ".txt"

            Application.DoEvents()

            FileOpen(1, filename, OpenMode.Input)

            ' The first two lines are the header lines written ahead of the locus data, as NewSeed
            ' also writes.
            Cline = LineInput(1)

            Cline = LineInput(1)

            Dim GenVal As Double

            GenVal = 0.0

            ' Input reads the two allele codes of each locus as integers, in locus order, so the
            ' file must hold NumLoci pairs. For example, w = m = 2 with an effect of 0.5 adds 1.0.
            For counter = 1 To NumLoci

                Input(1, w)
                Input(1, m)

                If IdentifiedLocus(counter) = 1 Then

                    Dim e As Integer
                    For e = 1 To 4

                        If w = e Then

                            GenVal = GenVal + Effects_Ident_Loci(counter, e)

                        End If

                        If m = e Then

                            GenVal = GenVal + Effects_Ident_Loci(counter, e)

                        End If

                    Next

                End If

            Next

            ' File number 1 is also used by gBLUP, so the two methods must not run at the same
            ' time.
            FileClose(1)

            Estimated_Gen_Value_Parents(q) = GenVal

        Next

        ProgressBar2.Value = 1
        ProgressBar2.Visible = False

        Label20.Visible = False

    End Sub

    ''' <summary>
    ''' Recodes training individual a for SNPs 0..N_SNPs_GS-1 as -1, 0 or 1, the number of alleles
    ''' equal to R_Allel(SNP) minus one. The genotype string needs at least 2 × N_SNPs_GS
    ''' characters.
    ''' </summary>
    Private Sub Ref_Genotypes_Trans(a As Integer)

        Dim SNP_NR As Integer
        Dim allelpos1 As Integer
        Dim allelpos2 As Integer
        Dim allelcode1 As String
        Dim allelcode2 As String
        Dim resultr As Integer
        Dim dataRead As String

        dataRead = ""

        For SNP_NR = 0 To N_SNPs_GS - 1 'SNP has been selected

            ' SNP n's two allele characters sit at 2n and 2n+1; e.g. for "1312", SNP 1 reads '1'
            ' and '2'.
            allelpos1 = SNP_NR * 2
            allelpos2 = (SNP_NR * 2) + 1

            allelcode1 = Genotypes_Pop1(a)(allelpos1)
            allelcode2 = Genotypes_Pop1(a)(allelpos2)

            ' Starts at -1 so 0 matches give -1, one gives 0 and two give 1; e.g. '1','3' with
            ' R_Allel 1 gives 0.
            resultr = -1

            If Val(allelcode1) = R_Allel(SNP_NR) Then
                resultr = resultr + 1
            End If

            If Val(allelcode2) = R_Allel(SNP_NR) Then
                resultr = resultr + 1
            End If

            ' Each value is preceded by a tab, so the row starts with a tab.
            dataRead = dataRead & vbTab & resultr

        Next

        Ref_Genotypes(a) = dataRead

    End Sub

    ''' <summary>
    ''' Same -1/0/1 recoding as Ref_Genotypes_Trans, but it reads Genotypes_Pop2 and fills
    ''' Test_Genotypes.
    ''' </summary>
    Private Sub Test_Genotypes_Trans(a As Integer)

        Dim SNP_NR As Integer
        Dim allelpos1 As Integer
        Dim allelpos2 As Integer
        Dim allelcode1 As String
        Dim allelcode2 As String
        Dim resultr As Integer
        Dim dataRead As String

        dataRead = ""

        For SNP_NR = 0 To N_SNPs_GS - 1 'SNP has been selected

            allelpos1 = SNP_NR * 2
            allelpos2 = (SNP_NR * 2) + 1

            allelcode1 = Genotypes_Pop2(a)(allelpos1)
            allelcode2 = Genotypes_Pop2(a)(allelpos2)

            resultr = -1

            If Val(allelcode1) = R_Allel(SNP_NR) Then
                resultr = resultr + 1
            End If

            If Val(allelcode2) = R_Allel(SNP_NR) Then
                resultr = resultr + 1
            End If

            dataRead = dataRead & vbTab & resultr

        Next

        Test_Genotypes(a) = dataRead

    End Sub
End Class
