' Writes one offspring's genotype to its own text file, adds up its genetic value from allele
' effects at selected loci, and binds form controls to shared simulation settings. Both writers
' take a generation index i and an individual index j, print two header lines and then one
' tab-separated pair of allele codes per locus, and copy the selected-locus alleles into w_cL and
' m_cL. OutOffspring reads wF and mF. OutOffspring_1 reads w1_F and m1_F and also records
' per-locus effects, effect-allele counts, heterozygosity and an estimated value. The text boxes
' and check boxes write straight into shared fields.
Partial Public Class frmSim
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox

    Dim Dir_1 As String

    Private Sub OutOffspring(i As Integer, j As Integer, Dir_1 As String, file1 As String, file2 As String)
        Dim optAdd_loci As Integer = 0
        ' The Dir_1 parameter hides the field of the same name, so the path comes from the caller.
        ' For example, "out\", i=3 and j=7 give "out\F3_7.txt".
        Dim F1 As String = Dir_1 & "F" & i & "_" & j & ".txt"
        FileOpen(1, F1, OpenMode.Output)
        PrintLine(1, file1)
        PrintLine(1, file2)
        ' This is reset before summing. Each allele copy adds its own effect, so a homozygote with
        ' both codes equal to 2 adds EffectAllel(l,2) twice, and codes outside 1 to 4 add nothing.
        genValue(j) = 0
        For l = 1 To NumLoci
            Dim FF_1 As String = wF(l) & vbTab & mF(l)
            PrintLine(1, FF_1)
            If (selectedLocus(l) = 1) Then
                ' Counts only selected loci, so w_cL columns are packed: if loci 2 and 5 are
                ' selected, they fill columns 1 and 2.
                optAdd_loci = optAdd_loci + 1
                w_cL(j, optAdd_loci) = wF(l)
                m_cL(j, optAdd_loci) = mF(l)
                For m = 1 To 4
                    If wF(l) = m Then genValue(j) = genValue(j) + EffectAllel(l, m)
                    If mF(l) = m Then genValue(j) = genValue(j) + EffectAllel(l, m)
                Next m
            End If
        Next
        FileClose(1)
    End Sub

    Private FreqAllel_Gen(,) As Double, SL_Effects(,) As Double, Het() As Double
    Dim w1_F() As Integer
    Dim m1_F() As Integer

    Private Sub OutOffspring_1(i As Integer, j As Integer, Dir_1 As String, file1 As String, file2 As String)
        Dim F1 As String = Dir_1 & "F" & i & "_" & j & ".txt"
        ' Uses file number 10, so it does not share a channel with OutOffspring's file number 1.
        FileOpen(10, F1, OpenMode.Output)
        PrintLine(10, file1)
        PrintLine(10, file2)
        Dim Het_cross As Double = 0
        genValue(j) = 0
        Estimated_Gen_Value_Offspring(j) = 0
        Dim NoIdentifiedLoci As Integer = 0
        Dim optAdd_loci As Integer = 0
        For l = 1 To NumLoci
            Dim FF_1 As String = w1_F(l) & vbTab & m1_F(l)
            ' Counts heterozygous loci over every locus, not only the selected ones.
            If w1_F(l) <> m1_F(l) Then Het_cross = Het_cross + 1
            PrintLine(10, FF_1)
            If (selectedLocus(l) = 1) Then
                optAdd_loci = optAdd_loci + 1
                w_cL(j, optAdd_loci) = w1_F(l)
                m_cL(j, optAdd_loci) = m1_F(l)
                NoIdentifiedLoci = NoIdentifiedLoci + 1
                SL_Effects(j, NoIdentifiedLoci) = 0
                For m = 1 To 4
                    If w1_F(l) = m Then
                        genValue(j) = genValue(j) + EffectAllel(l, m)
                        SL_Effects(j, NoIdentifiedLoci) = SL_Effects(j, NoIdentifiedLoci) + EffectAllel(l, m)
                        ' This count is not reset here, so it adds up across all individuals of
                        ' generation i.
                        If EffectAllel(l, m) <> 0 Then FreqAllel_Gen(i, NoIdentifiedLoci) = FreqAllel_Gen(i, NoIdentifiedLoci) + 1
                    End If
                    If m1_F(l) = m Then
                        genValue(j) = genValue(j) + EffectAllel(l, m)
                        SL_Effects(j, NoIdentifiedLoci) = SL_Effects(j, NoIdentifiedLoci) + EffectAllel(l, m)
                        If EffectAllel(l, m) <> 0 Then FreqAllel_Gen(i, NoIdentifiedLoci) = FreqAllel_Gen(i, NoIdentifiedLoci) + 1
                    End If
                Next m
            End If
            ' The estimated value uses IdentifiedLocus and Effects_Ident_Loci, which are separate
            ' from the selectedLocus loop above.
            If opt_Select_Ind = 4 Then
                If IdentifiedLocus(l) = 1 Then
                    For m = 1 To 4
                        If w1_F(l) = m Then
                            Estimated_Gen_Value_Offspring(j) = Estimated_Gen_Value_Offspring(j) + Effects_Ident_Loci(l, m)
                        End If
                        If m1_F(l) = m Then
                            Estimated_Gen_Value_Offspring(j) = Estimated_Gen_Value_Offspring(j) + Effects_Ident_Loci(l, m)
                        End If
                    Next m
                End If
            End If

        Next
        ' Adds this offspring's heterozygous fraction, for example 3 of 10 loci gives 0.3. Het(i)
        ' is not reset here, so it sums over the generation.
        Het(i) = Het(i) + Het_cross / NumLoci
        FileClose(10)
    End Sub

#Region " Direction of Selection"

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Checking a box unchecks the others. Those handlers then do nothing because their box is
        ' now unchecked. Unchecking a box leaves optDirSelect at its last value.
        If CheckBox1.Checked = True Then
            optDirSelect = 1
            optNoSelection = 0
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
        End If

    End Sub

#End Region

#Region "Probability of Selection"

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Val reads the leading number, so "12abc" gives 12 and text with no number gives 0. Only
        ' negative values are raised to 1, so 0 stays 0.
        NumGen = CInt(Val(TextBox1.Text))
        If (NumGen < 0) Then NumGen = 1
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        ' No range check is made here, so empty or negative input is stored as it is.
        NumInd = CInt(Val(TextBox2.Text))
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        ' The value is rounded to an integer and not limited to 0 to 100.
        PercSelected_w = CInt(Val(TextBox3.Text))
    End Sub

#End Region

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            optDirSelect = 2
            optNoSelection = 0
            CheckBox1.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            optDirSelect = 3
            optNoSelection = 0
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox4.Checked = False
        End If
    End Sub

End Class
