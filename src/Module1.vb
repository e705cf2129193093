Module Module1
    '''
    '''    Parents
    ''' 
    Public ProjectName As String 'name of the project
    Public ProjectDir As String    'project directory
    Public NameGenomeFile As String 'name of hereditary data file 
    Public logFile As String        'Name of file with project parameters
    ''' 
    ''' Genome  and SNPs
    ''' 
    Public DigitalCode As Integer 'SNPs numbers: 2-code, 3-code, 4-code
    Public NumLoci As Integer      '=Number_bi_SNPs * 2 + 3*(Number_tri_SNPs + 4*Number_tetra_SNPs)
    Public NumLociChrom(NumChrom) As Integer
    Public ChromLocus(NumChrom) As Integer
    Public PosLocus(NumLoci) As Integer
    Public NamLocus(NumLoci) As String
    Public FreAllel_A(NumLoci) As Decimal
    Public FreAllel_C(NumLoci) As Decimal
    Public FreAllel_G(NumLoci) As Decimal
    Public FreAllel_T(NumLoci) As Decimal
    Public NumChrom As Integer
    Public GenomeSize As Single     'in Morgans
    Public FreBiSNPs As Single     'frecuency of biallelic SNPs
    Public FreTriSNPs As Single     'frecuency of triallelic SNPs
    Public FreTetraSNPs As Single      'frecuency of tetraallelic SNPs
    ''' 
    ''' Minor allele frequency
    ''' 
    Public FreCA95 As Single
    Public FreCA90 As Single
    Public FreCa50 As Single
    Public Path_R_Dir As String
    Public Path_R_Script As String
    Public N_SNPs_GS As Integer
    Public optCausalExluded As Integer
    Public optKeepTrainingSet As Integer
    Public optGengBLUP As Integer
    Public SNPselectedgBLUP(NumLoci) As Integer
    Public R_Allel(N_SNPs_GS) As Integer
    ''' 
    ''' Ancestors
    ''' 
    Public NumParents As Integer    'number of Parents
    Public CrossOver As Double     'mean number of cross over events within a chromosome


    Public NumF1 As Integer         'number of F1 individuals   
    Public F1_N_Gr As Integer
    Public F1_Sz_Gr As Integer
    Public optOf As Integer
    Public MinID_P As Integer
    Public MaxID_P As Integer
    Public NumAncestors As Integer  'number of ancestors (Parents + F1 = NumParents + NumF1)
    Public P_Ancestor_File As String
    Public F_Ancestor_File As String
    ''' 
    ''' Gentoype and phenotype
    ''' 
    Public NamTrait As String     'Name of the trait
    Public MinTrait As Single       'Minimum values of the trait
    Public MaxTrait As Single       'Maximum values of the trait
    Public NullTrait As Double       'Value to give the null allel effect
    Public ScaleFTrait As Double
    Public ScaleFTrait_F As Double
    Public Heritab As Integer       '0 if genotype is hidden, h^2=1 genetic value = pehnotypic value
    ''' 
    '''     Simulated values
    Public MeanFPop As Double  '  desired mean of F1 genotypic values
    Public MeanATrait As Double
    Public MeanATrait_F As Double
    Public SDGenValue_P As Double       '  sd of genotypic  in parents
    Public VarCoeFPop As Double      'coefficient of variation of F1 genotypic values
    '''' 
    '''' Gene effects
    Public NumCausalLoci As Integer 'number of loci with gentic effects
    Public optDistEffects As Integer   'type of rgenetics effects: 0-non, 1-normal effects, 2-exponential rule    
    Public SDNormEffects As Double ' sd in normal rule 
    Public ExponentLoci As Double ' exponent in exponential rule    
    ''' <summary>
    ''' Filled by Segregate: index i holds the offspring allele at locus i inherited from each
    ''' parent.
    ''' </summary>
    Public wF(NumLoci) As Object 'allels effetcs for wF
    Public mF(NumLoci) As Object 'allels effetcs for MF
    Public PeRareAlleles As Integer 'proportion of rare freqencies among causal loci
    Public SDEnvir As Double      'standard deviation of F1 members with the same genetic value
    Public Variance As Double       'phenotypic variance
    Public VarianceGen As Double    'genetic variance
    Public VarianceEnv As Double   'enviromental variance
    Public CorrectGen As Double   'correlation between genetic and phenotypic values


    '''' Simulation runs
    Public FileArchitecture As String  'Name of file with QTLS architecture
    Public FileQG As String            'Name of file with x1 and x2
    Public NumRep As Integer
    Public Rep As Integer
    Public NumGen As Integer
    Public NumGenSelect As Integer
    Public NumInd As Integer
    Public PercSelected As Integer
    Public PercSelected_w As Integer
    Public PercSelected_m As Integer
    Public optDirSelect As Integer
    Public FileSelectionRecord As String
    Public FileAlleleE As String
    Public optNoSelection As Integer        'Parameter to set whether a simulation is selection or not
    Public IndSelected(NumInd) As Integer   'Ind, selected by the program
    Public rankInd(NumInd) As Integer
    Public Selected_Causal_SNP(NumCausalLoci) As Integer
    Public Ind_GeneMarker_value(NumInd) As Double
    Public w_cL(NumInd, NumCausalLoci) As Integer 'w allel of Inds at causal SNP L
    Public m_cL(NumInd, NumCausalLoci) As Integer 'm allel of Inds at causal SNP L
    Public w_cL_P(NumInd, NumCausalLoci) As Integer 'w allel of Inds at causal SNP L
    Public m_cL_P(NumInd, NumCausalLoci) As Integer 'm allel of Inds at causal SNP L
    Public Num_cL(NumCausalLoci) As Integer
    Public opt_Select_Ind As Integer
    Public R2Max(NumLoci) As Double
    Public R2Real(NumLoci) As Double
    Public selectedLocus(NumLoci) As Object
    Public NPeeds As Integer
    Public PedigreeFile As String
    Public SnpHeri As Integer
    ''' 
    ''' Parents, F1 and parents of F1
    ''' 
    Public P_An_w(NumParents, 100) As Integer 'Identification of w parent 
    Public P_An_m(NumParents, 100) As Integer 'Identification of m parent
    Public F_An_w(NumParents, 100) As Integer 'Identification of w parent 
    Public F_An_m(NumParents, 100) As Integer 'Identification of m parent
    Public EffectAllel(NumLoci, 4) As Double
    Public FreEffectAllel(NumLoci) As Double   'frequence effect allels
    Public genValue(NumParents) As Double ' Genetic value fro every Ancestors
    Public genValue_P(NumParents) As Double 'Genetic values of parents
    Public Phenotype(NumParents) As Double   'Phenotype
    Public Phenotype_P(NumParents) As Double 'Phenotype of parents
    Public File_cl_Parents As String 'file with data of parents at causal lociy
    Public N_Ident_Loci As Integer 'number of loci with identified effects
    Public ID_Ident_loci(N_Ident_Loci) As Integer
    Public Correct_Ident_loci(N_Ident_Loci) As Integer
    Public R2_Ident_Loci(N_Ident_Loci) As Double
    Public Effects_Ident_Loci(NumLoci, 4) As Double
    Public IdentifiedLocus(NumLoci) As Integer
    Public Estimated_Gen_Value_Parents(NumParents) As Double
    Public Estimated_Gen_Value_Offspring(NumInd) As Double
    Public File_Estimated_Allele_Effects As String
    Public fileHapMap
    Function FileInUse(ByVal sFile As String) As Boolean
        Dim s As System.IO.FileStream
        FileInUse = False
        If System.IO.File.Exists(sFile) Then
            Try
                ' Opening with FileShare.None fails while any other handle is open. Any exception,
                ' including a missing permission, is reported as in use. A file that does not
                ' exist counts as not in use.
                s = New System.IO.FileStream(sFile, System.IO.FileMode.Open,
                                                System.IO.FileAccess.ReadWrite, System.IO.FileShare.None)
                s.Close()
            Catch
                FileInUse = True
            End Try
        End If
    End Function
    Public Function ValueExpoDist(b As Double) As Double
        ' Value of a exponencial distribution function 
        Dim v As Double
        Randomize()
        v = Rnd()
        ' Inverse of the exponential distribution function with rate b, giving a mean of 1/b. Rnd
        ' is in [0,1), so 1 - v is never 0. For example, b = 2 and v = 0.5 gives ln2/2, about
        ' 0.35.
        ValueExpoDist = -Math.Log(1 - v) / b
    End Function
    Public Function ValueNormDist(ByVal mean As Double, ByVal sd As Double) As Double
        Dim x As Double 'random point
        Dim y As Double 'frequency of x
        Dim r As Double 'random number between 0 and 1
        Dim a As Double
        Dim mmax As Double 'value of mean

        a = mean
        If sd = 0 Then mmax = 1 Else mmax = 1 / (sd * Math.Sqrt(6.283))
        If sd = 0 Then x = mean
        If sd > 0 Then
            Dim j As Integer = 0
            Do While j < 1
                ' Candidates are drawn uniformly within mean ± 3 sd, so no value outside that
                ' range is ever returned. If sd is 0 or negative, mean is returned without
                ' sampling.
                x = Rnd() * (3 * sd)
                Dim r1 As Double = Rnd()
                If r1 <= 0.5 Then x = mean + x Else x = mean - x
                Dim term1 As Double = 1 / (sd * Math.Sqrt(6.283))
                Dim term2 As Double = (x - mean) ^ 2 / (2 * sd ^ 2)
                ' The acceptance ratio y/mmax equals exp(-term2), so the 6.283 approximation of
                ' 2*pi cancels out. For x = mean + sd, a candidate is accepted with probability
                ' exp(-0.5), about 0.61.
                y = term1 * (Math.Exp(1) ^ (-term2))
                y = y / mmax
                r = Rnd()
                If r < y Then
                    a = x
                    j += 1
                End If
            Loop

        End If
        Return a
    End Function
    Public Function arithMean(ByVal NN As Integer, ByVal values() As Double) As Double
        Dim i As Integer
        Dim s As Double
        For i = 1 To NN
            s += values(i)
        Next i
        ' Values is 1-based. With NN = 0 the result is NaN, since Double division by zero does not
        ' throw.
        arithMean = s / NN
    End Function
    Public Function MinValue(ByVal NN As Integer, ByVal values() As Double) As Double
        Dim MinValue1 As Double
        Dim i As Integer
        ' This sentinel is returned unchanged when NN is 0. The same applies to -1.0E+30 in
        ' MaxValue.
        MinValue1 = 1.0E+30
        For i = 1 To NN
            If values(i) < MinValue1 Then MinValue1 = values(i)
        Next i
        MinValue = MinValue1
    End Function
    Public Function PearsonCorrelation(ByVal NN As Integer, ByVal values_1() As Double, ByVal values_2() As Double) As Double
        Dim i As Integer
        Dim mean_v1, mean_v2, s_product As Double
        Dim s_var1, s_var2 As Double
        Dim denom As Double
        mean_v1 = arithMean(NN, values_1)
        mean_v2 = arithMean(NN, values_2)
        s_product = 0
        For i = 1 To NN
            s_product += (values_1(i) - mean_v1) * (values_2(i) - mean_v2)
        Next i
        s_var1 = 0
        s_var2 = 0
        denom = 0
        For i = 1 To NN
            s_var1 += (values_1(i) - mean_v1) ^ 2
            s_var2 += (values_2(i) - mean_v2) ^ 2
        Next i
        ' If either series is constant, denom is 0 and the result is NaN or infinite.
        denom = Math.Sqrt(s_var1 * s_var2)
        PearsonCorrelation = s_product / denom
    End Function
    Public Function MaxValue(ByVal NN As Integer, ByVal values() As Double) As Double
        Dim MaxValue1 As Double
        Dim i As Integer

        MaxValue1 = -1.0E+30

        For i = 1 To NN

            If values(i) > MaxValue1 Then MaxValue1 = values(i)

        Next i

        MaxValue = MaxValue1

    End Function
    Public Function StdDev(ByVal NN As Integer, ByVal values() As Double) As Double
        Dim i As Integer
        Dim s As Double
        Dim s2 As Double
        For i = 1 To NN
            s += values(i)
        Next i
        s /= NN
        For i = 1 To NN
            s2 += (values(i) - s) ^ 2
        Next i
        ' Sample standard deviation with an n - 1 divisor. With NN = 1, this is 0/0 in Double and
        ' yields NaN rather than an exception.
        s2 /= NN - 1
        s2 = Math.Sqrt(s2)

        StdDev = s2

    End Function
    ''' <summary>
    ''' Values is 1-based and index 0 is ignored. The array is reordered during the sort but
    ''' restored before return, and only the module-level rankInd carries the result. Equal values
    ''' are never swapped, so among ties the lower index gets the lower rank.
    ''' </summary>
    Public Sub SortPhenotypes(ByVal NN As Integer, ByVal values() As Double)
        Dim t As Integer
        Dim i As Integer
        Dim a, b As Double
        Dim t1 As Integer
        ReDim rankInd(NN)
        t = 1
        'sort values and ind rank from minimum to maximum
        'rank ind
        For i = 1 To NN
            rankInd(i) = i
        Next i
        Do While t > 0
            t1 = 1
            For i = 1 To NN - 1
                If values(i) > values(i + 1) Then
                    a = values(i)
                    b = values(i + 1)
                    values(i) = b
                    values(i + 1) = a
                    'sort phenotypes
                    Dim s, s1 As Integer
                    s = rankInd(i)
                    s1 = rankInd(i + 1)
                    rankInd(i) = s1
                    rankInd(i + 1) = s
                    t1 = 0
                End If
            Next i
            If t1 = 1 Then t = 0
        Loop
        Dim rankInd_copy(NN) As Integer
        Dim values_copy(NN) As Double
        For i = 1 To NN
            rankInd_copy(i) = rankInd(i)
            values_copy(i) = values(i)
        Next i
        ' Undoes the sort: values_copy(i) is the i-th smallest and rankInd_copy(i) its original
        ' index, so values returns to its original order and rankInd(j) becomes the ascending rank
        ' of element j. For example, values (5, 2, 9) end as (5, 2, 9) with rankInd (2, 1, 3).
        For i = 1 To NN
            Dim j As Integer
            j = rankInd_copy(i)
            values(j) = values_copy(i)
            rankInd(j) = i
        Next i
    End Sub
    ''' <summary>
    ''' The line order here is the file format: a reader must read fields in exactly this sequence.
    ''' The parents block is written only when NumParents &gt; 0, so the file length varies. File
    ''' number 1 is also used by Segregate, so the two must not be open at once.
    ''' </summary>
    Public Sub SaveLog()
        FileOpen(1, logFile, OpenMode.Output)
        PrintLine(1, ProjectName)
        PrintLine(1, ProjectDir)
        PrintLine(1, logFile)
        PrintLine(1, NameGenomeFile)
        PrintLine(1, CStr(NumLoci))
        PrintLine(1, CStr(NumChrom))
        PrintLine(1, CStr(GenomeSize))
        PrintLine(1, CStr(FreBiSNPs))
        PrintLine(1, CStr(FreTriSNPs))
        PrintLine(1, CStr(FreTetraSNPs))
        PrintLine(1, CStr(FreCA95))
        PrintLine(1, CStr(FreCA90))
        PrintLine(1, CStr(FreCa50))
        PrintLine(1, CStr(CrossOver))
        PrintLine(1, NamTrait)
        PrintLine(1, CStr(MeanFPop))
        PrintLine(1, CStr(Variance))
        PrintLine(1, CStr(ScaleFTrait))
        PrintLine(1, CStr(CorrectGen))
        PrintLine(1, CStr(SDEnvir))
        PrintLine(1, CStr(NullTrait))
        PrintLine(1, CStr(NumCausalLoci))
        PrintLine(1, CStr(Heritab))
        PrintLine(1, CStr(optDistEffects))
        PrintLine(1, CStr(ExponentLoci))
        PrintLine(1, CStr(SDNormEffects))
        PrintLine(1, CStr(NumParents))
        PrintLine(1, CStr(NumAncestors))
        PrintLine(1, CStr(NumF1))
        PrintLine(1, FileArchitecture)
        PrintLine(1, FileQG)
        PrintLine(1, CStr(NumGen))
        PrintLine(1, CStr(NumInd))
        If NumParents > 0 Then
            PrintLine(1, "File with causal SNP data of parents")
            PrintLine(1, File_cl_Parents)
            PrintLine(1, "Genetic values and phenotypes of parent")
            For i As Integer = 1 To NumParents
                PrintLine(1, CStr(genValue_P(i)))
                PrintLine(1, CStr(Phenotype_P(i)))
            Next
        End If
        FileClose(1)
    End Sub
    Function NumDist(
    ByVal meanin As Double,
    ByVal sdin As Double
    )
        'This function generates a normally distributed number
        'The parent population has a mean of meanin and a standard deviation of sdin
        'The result is a double precision number

        Randomize()               ' Initializes the Random Number Gen.
        While (1)
            Dim r1, r2, prob, polar, num1, num2, t As Double
            t = 4 * Math.Atan(1)      ' Pi
            r1 = 2 * Rnd() - 1        ' Gets from -1 to 1
            r2 = 2 * Rnd() - 1        ' Gets from -1 to 1
            prob = r1 ^ 2 + r2 ^ 2     ' r1 squared plus r2 squared
            ' Polar method: points outside the unit circle are rejected and redrawn. Of the two
            ' normal values produced, only num1 is returned.
            If prob < 1 Then
                polar = Math.Sqrt(-2 * Math.Log(prob) / prob)
                num1 = polar * r1 * sdin + meanin   'result is in num1
                num2 = polar * r2 * sdin + meanin   'unused number (thrown out)
                Return num1
            End If
        End While
    End Function
    ''' <summary>
    ''' Population form, dividing by NN rather than NN - 1.
    ''' </summary>
    Public Sub Mean_SD(ByVal NN As Integer, ByVal Values() As Double, ByRef Mean1 As Double, ByRef SD1 As Double)
        Dim i As Integer
        Mean1 = 0
        SD1 = 0
        For i = 1 To NN
            Mean1 += Values(i)
        Next
        Mean1 /= NN
        For i = 1 To NN
            SD1 += (Values(i) - Mean1) ^ 2
        Next
        SD1 /= NN
        SD1 = Math.Sqrt(SD1)
    End Sub
    Public Sub Segregate(ByVal fileparent1 As String, ByVal fileparent2 As String)
        'This sub makes the simulation of the segregation and crossover
        'The program makes several passes in the parents to have all values needed for the effects
        Dim x1(NumLoci) As Object
        Dim x2(NumLoci) As Object
        Dim y1(NumLoci) As Object
        Dim y2(NumLoci) As Object
        'Pass one: Read in the first parent
        FileOpen(1, fileparent1, OpenMode.Input)
        Dim txt As String
        Dim xx1 As Integer
        Dim i As Integer
        ' Finally closes file number 1 also when a parent file is short or holds text.
        Try
            txt = LineInput(1)
            txt = LineInput(1)
            For i = 1 To NumLoci
                Input(1, xx1)
                x1(i) = xx1
                Input(1, xx1)
                x2(i) = xx1
            Next
        Finally
            FileClose(1)
        End Try

        FileOpen(1, fileparent2, OpenMode.Input)
        Dim yy1 As Integer
        Try
            txt = LineInput(1)
            txt = LineInput(1)
            For i = 1 To NumLoci
                Input(1, yy1)
                y1(i) = yy1
                Input(1, yy1)
                y2(i) = yy1
            Next
        Finally
            FileClose(1)
        End Try

        ' Each call replaces the previous offspring's alleles.
        ReDim wF(NumLoci)
        ReDim mF(NumLoci)
        Dim SNPs_chrom As Integer
        ' Assigning the Double quotient to an Integer rounds to nearest with ties to even, so 10
        ' loci over 4 chromosomes gives 2.5, which becomes 2 SNPs per chromosome. Loci are grouped
        ' into chromosomes purely by position in the file.
        SNPs_chrom = NumLoci / NumChrom
        Dim CrossOver_chrom As Double
        ' Converts crossovers per chromosome into a switch probability per adjacent SNP pair. For
        ' example, CrossOver = 1 with 100 SNPs gives 0.01. A value above 1 makes every interval
        ' switch.
        CrossOver_chrom = CrossOver / SNPs_chrom
        Dim chromosome As Integer
        Dim rr As Double
        Dim NSNPs As Integer
        Dim w1, w2 As Integer
        Dim m1, m2 As Integer
        chromosome = 1
        NSNPs = 0
        Randomize()
        For i = 1 To NumLoci
            NSNPs += 1
            If NSNPs > SNPs_chrom Then
                chromosome += 1
                NSNPs = 1
            End If
            ' At each chromosome start, each parent's strand is chosen 50/50 on its own, so
            ' chromosomes assort independently.
            If NSNPs = 1 Then
                'Start of chromosome long
                'find out which allele is transmitted
                rr = Rnd()
                If rr <= 0.5 Then
                    w1 = 1
                    w2 = 0
                Else
                    w1 = 0
                    w2 = 1
                End If
                rr = Rnd()
                If rr <= 0.5 Then
                    m1 = 1
                    m2 = 0
                Else
                    m1 = 0
                    m2 = 1
                End If
            End If
            ' Exactly one of w1/w2 (and of m1/m2) is 1, so a hit always swaps strands; this models
            ' a crossover between the previous locus and this one.
            If NSNPs > 1 Then
                'Test for crossover, adjust signal variables
                rr = Rnd()
                'male first
                If rr <= CrossOver_chrom Then
                    If w1 = 1 Then
                        w1 = 0
                        w2 = 1
                    ElseIf w2 = 1 Then
                        w1 = 1
                        w2 = 0
                    End If
                End If
                rr = Rnd()
                'Female second
                If rr <= CrossOver_chrom Then
                    If m1 = 1 Then
                        m1 = 0
                        m2 = 1
                    ElseIf m2 = 1 Then
                        m1 = 1
                        m2 = 0
                    End If
                End If
            End If
            'Now to set the actual segregation
            If w1 = 1 Then wF(i) = x1(i) Else wF(i) = x2(i)
            If m1 = 1 Then mF(i) = y1(i) Else mF(i) = y2(i)
        Next i
    End Sub
End Module
