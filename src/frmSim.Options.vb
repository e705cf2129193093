' Holds the settings handlers and batch helpers of the simulation form. The eight DoThread_R1
' routines each walk the index range stored for their own slot in Lim_R1_1 and Lim_R1_2. The
' MultiThread mode picks the work done for each index: loading a parent genotype file through
' ReadParentsgBLUP, or running one of two transforms. Each slot counts its progress in
' Deliverable_R1. Text and check boxes write straight into shared settings, and the selection
' check boxes uncheck each other. Button2 copies the last generation's files to Parents\P_i.txt,
' which are the files ReadParentsgBLUP later reads, and writes the causal-loci and ancestor
' tables.
Partial Public Class frmSim
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to these controls' events.
    ''' </summary>
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Processes the index range from Lim_R1_1(31) to Lim_R1_2(31) for slot 31. For example, with a
    ''' range of 5 to 8 it handles indices 5, 6, 7 and 8, and Deliverable_R1(31) grows by 4. If the
    ''' last value is below the first, the loop body never runs and the counter is left unchanged.
    ''' </summary>
    Private Sub DoThread_R1_31()

        Dim Iter_Lim1 As Integer
        Dim First_Value, Last_Value As Integer
        Dim kk As Integer

        ' Starts one below the first index, so the increment at the top of each pass keeps
        ' Iter_Lim1 equal to kk.
        Iter_Lim1 = Lim_R1_1(31) - 1
        First_Value = Lim_R1_1(31)
        Last_Value = Lim_R1_2(31)

        For kk = First_Value To Last_Value

            Iter_Lim1 += 1
            ' MultiThread picks the work for each index: 1 loads a parent file, 2 calls
            ' Ref_Genotypes_Trans, and 3 calls Test_Genotypes_Trans. Any other value does nothing
            ' but still advances the counter.
            If MultiThread = 1 Then
                ' For index 7 the path is ProjectDir\Parents\P_7.txt, the same name that Button2
                ' gives when it copies files.
                Dim File1 As String = ProjectDir & "\Parents\"
                File1 = File1 & "P_" & CStr(Iter_Lim1) & ".txt"
                ReadParentsgBLUP(File1, Iter_Lim1)
            End If
            If (MultiThread = 2) Then
                Ref_Genotypes_Trans(Iter_Lim1)
            End If
            If (MultiThread = 3) Then
                Test_Genotypes_Trans(Iter_Lim1)
            End If
            ' Adds one per processed index, so the counter ends up raised by the length of the
            ' range.
            Deliverable_R1(31) += 1

        Next kk
    End Sub
    ''' <summary>
    ''' Same as DoThread_R1_31, for slot 32.
    ''' </summary>
    Private Sub DoThread_R1_32()

        Dim Iter_Lim1 As Integer
        Dim First_Value, Last_Value As Integer
        Dim kk As Integer

        ' Each slot reads and increments only its own entries in Lim_R1_1, Lim_R1_2 and
        ' Deliverable_R1, so the ranges of different slots are handled independently.
        Iter_Lim1 = Lim_R1_1(32) - 1
        First_Value = Lim_R1_1(32)
        Last_Value = Lim_R1_2(32)

        For kk = First_Value To Last_Value

            Iter_Lim1 += 1
            If MultiThread = 1 Then
                Dim File1 As String = ProjectDir & "\Parents\"
                File1 = File1 & "P_" & CStr(Iter_Lim1) & ".txt"
                ReadParentsgBLUP(File1, Iter_Lim1)
            End If
            If (MultiThread = 2) Then
                Ref_Genotypes_Trans(Iter_Lim1)
            End If
            If (MultiThread = 3) Then
                Test_Genotypes_Trans(Iter_Lim1)
            End If
            Deliverable_R1(32) += 1

        Next kk
    End Sub
    ''' <summary>
    ''' Same as DoThread_R1_31, for slot 33.
    ''' </summary>
    Private Sub DoThread_R1_33()

        Dim Iter_Lim1 As Integer
        Dim First_Value, Last_Value As Integer
        Dim kk As Integer

        Iter_Lim1 = Lim_R1_1(33) - 1
        First_Value = Lim_R1_1(33)
        Last_Value = Lim_R1_2(33)

        For kk = First_Value To Last_Value

            Iter_Lim1 += 1
            If MultiThread = 1 Then
                Dim File1 As String = ProjectDir & "\Parents\"
                File1 = File1 & "P_" & CStr(Iter_Lim1) & ".txt"
                ReadParentsgBLUP(File1, Iter_Lim1)
            End If
            If (MultiThread = 2) Then
                Ref_Genotypes_Trans(Iter_Lim1)
            End If
            If (MultiThread = 3) Then
                Test_Genotypes_Trans(Iter_Lim1)
            End If
            Deliverable_R1(33) += 1

        Next kk
    End Sub
    ''' <summary>
    ''' Same as DoThread_R1_31, for slot 34.
    ''' </summary>
    Private Sub DoThread_R1_34()

        Dim Iter_Lim1 As Integer
        Dim First_Value, Last_Value As Integer
        Dim kk As Integer

        Iter_Lim1 = Lim_R1_1(34) - 1
        First_Value = Lim_R1_1(34)
        Last_Value = Lim_R1_2(34)

        For kk = First_Value To Last_Value

            Iter_Lim1 += 1
            If MultiThread = 1 Then
                Dim File1 As String = ProjectDir & "\Parents\"
                File1 = File1 & "P_" & CStr(Iter_Lim1) & ".txt"
                ReadParentsgBLUP(File1, Iter_Lim1)
            End If
            If (MultiThread = 2) Then
                Ref_Genotypes_Trans(Iter_Lim1)
            End If
            If (MultiThread = 3) Then
                Test_Genotypes_Trans(Iter_Lim1)
            End If
            Deliverable_R1(34) += 1

        Next kk
    End Sub
    ''' <summary>
    ''' Same as DoThread_R1_31, for slot 35.
    ''' </summary>
    Private Sub DoThread_R1_35()

        Dim Iter_Lim1 As Integer
        Dim First_Value, Last_Value As Integer
        Dim kk As Integer

        Iter_Lim1 = Lim_R1_1(35) - 1
        First_Value = Lim_R1_1(35)
        Last_Value = Lim_R1_2(35)

        For kk = First_Value To Last_Value

            Iter_Lim1 += 1
            If MultiThread = 1 Then
                Dim File1 As String = ProjectDir & "\Parents\"
                File1 = File1 & "P_" & CStr(Iter_Lim1) & ".txt"
                ReadParentsgBLUP(File1, Iter_Lim1)
            End If
            If (MultiThread = 2) Then
                Ref_Genotypes_Trans(Iter_Lim1)
            End If
            If (MultiThread = 3) Then
                Test_Genotypes_Trans(Iter_Lim1)
            End If
            Deliverable_R1(35) += 1

        Next kk
    End Sub
    ''' <summary>
    ''' Same as DoThread_R1_31, for slot 36.
    ''' </summary>
    Private Sub DoThread_R1_36()

        Dim Iter_Lim1 As Integer
        Dim First_Value, Last_Value As Integer
        Dim kk As Integer

        Iter_Lim1 = Lim_R1_1(36) - 1
        First_Value = Lim_R1_1(36)
        Last_Value = Lim_R1_2(36)

        For kk = First_Value To Last_Value

            Iter_Lim1 += 1
            If MultiThread = 1 Then
                Dim File1 As String = ProjectDir & "\Parents\"
                File1 = File1 & "P_" & CStr(Iter_Lim1) & ".txt"
                ReadParentsgBLUP(File1, Iter_Lim1)
            End If
            If (MultiThread = 2) Then
                Ref_Genotypes_Trans(Iter_Lim1)
            End If
            If (MultiThread = 3) Then
                Test_Genotypes_Trans(Iter_Lim1)
            End If
            Deliverable_R1(36) += 1

        Next kk
    End Sub
    ''' <summary>
    ''' Same as DoThread_R1_31, for slot 37.
    ''' </summary>
    Private Sub DoThread_R1_37()

        Dim Iter_Lim1 As Integer
        Dim First_Value, Last_Value As Integer
        Dim kk As Integer

        Iter_Lim1 = Lim_R1_1(37) - 1
        First_Value = Lim_R1_1(37)
        Last_Value = Lim_R1_2(37)

        For kk = First_Value To Last_Value

            Iter_Lim1 += 1
            If MultiThread = 1 Then
                Dim File1 As String = ProjectDir & "\Parents\"
                File1 = File1 & "P_" & CStr(Iter_Lim1) & ".txt"
                ReadParentsgBLUP(File1, Iter_Lim1)
            End If
            If (MultiThread = 2) Then
                Ref_Genotypes_Trans(Iter_Lim1)
            End If
            If (MultiThread = 3) Then
                Test_Genotypes_Trans(Iter_Lim1)
            End If
            Deliverable_R1(37) += 1

        Next kk
    End Sub
    ''' <summary>
    ''' Same as DoThread_R1_31, for slot 38.
    ''' </summary>
    Private Sub DoThread_R1_38()

        Dim Iter_Lim1 As Integer
        Dim First_Value, Last_Value As Integer
        Dim kk As Integer

        Iter_Lim1 = Lim_R1_1(38) - 1
        First_Value = Lim_R1_1(38)
        Last_Value = Lim_R1_2(38)

        For kk = First_Value To Last_Value

            Iter_Lim1 += 1
            If MultiThread = 1 Then
                Dim File1 As String = ProjectDir & "\Parents\"
                File1 = File1 & "P_" & CStr(Iter_Lim1) & ".txt"
                ReadParentsgBLUP(File1, Iter_Lim1)
            End If
            If (MultiThread = 2) Then
                Ref_Genotypes_Trans(Iter_Lim1)
            End If
            If (MultiThread = 3) Then
                Test_Genotypes_Trans(Iter_Lim1)
            End If
            Deliverable_R1(38) += 1

        Next kk
    End Sub


    ''' <summary>
    ''' Appends the selected loci of one parent file to Genotypes_Pop1(a) and then copies the result
    ''' into Genotypes_Stab_1(a). It adds to whatever Genotypes_Pop1(a) already holds and does not
    ''' clear it first.
    ''' </summary>
    Private Sub ReadParentsgBLUP(ByVal file As String, ByVal a As Integer)

        Dim row As String
        Dim kk As Integer


        Dim textFile1 As System.IO.StreamReader
        textFile1 = New System.IO.StreamReader(file)

        ' The loop body runs for kk = 1 and kk = 2, so it discards the two header lines before the
        ' locus rows.
        kk = 1
        Do

            row = textFile1.ReadLine()

            kk += 1
        Loop While kk <= 2

        ' Expects one row per locus, NumLoci rows in total, in the same order as SNPselectedgBLUP.
        For kk = 1 To (NumLoci)

            row = textFile1.ReadLine()


            ' Only loci flagged 1 are kept, with their tabs removed. For example, rows "0<tab>1"
            ' and "2<tab>1" flagged 1 and 0 add "01".
            If SNPselectedgBLUP(kk) = 1 Then
                Genotypes_Pop1(a) = Genotypes_Pop1(a) & row.Replace(vbTab, "")
            End If


        Next kk
        textFile1.Close()
        ' Runs after the reader is closed, so Genotypes_Stab_1(a) receives the fully built string.
        Genotypes_Stab_1(a) = Genotypes_Pop1(a)
    End Sub

    ''' <summary>
    ''' Wired to the label by Handles but empty, so clicking the label has no effect.
    ''' </summary>
    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click

    End Sub

    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click

    End Sub

    Private Sub Label12_Click(sender As Object, e As EventArgs) Handles Label12.Click

    End Sub

    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

    End Sub

    ''' <summary>
    ''' Fires on every keystroke. Val yields 0 for text that is not numeric. A negative result
    ''' becomes 1 and anything above NumGen is capped to NumGen, while 0 is kept as it is.
    ''' </summary>
    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged
        NumGenSelect = Val(TextBox4.Text)

        If NumGenSelect < 0 Then NumGenSelect = 1
        If NumGenSelect > NumGen Then NumGenSelect = NumGen

    End Sub

    ''' <summary>
    ''' Setting Checked on CheckBox1 through CheckBox3 raises their own CheckedChanged handlers
    ''' whenever a value actually changes. Unchecking this box resets only optNoSelection.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            optNoSelection = 1
            optDirSelect = 0
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
        Else
            optNoSelection = 0
        End If
    End Sub

    ''' <summary>
    ''' Makes every individual of the final generation a parent. For NumGen = 3 and i = 2, it copies
    ''' ProjectDir\F3\F3_2.txt over ProjectDir\Parents\P_2.txt.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim i, k As Integer
        NumParents = NumInd
        Dim ParentsDir As String
        ParentsDir = ProjectDir & "\Parents\"
        Dim LastGenDir As String
        LastGenDir = ProjectDir & "\F" & NumGen & "\"
        ' ReDim without Preserve clears these arrays and sizes them to indices 0 through NumInd
        ' before they are filled from Phenotype and genValue.
        ReDim Phenotype_P(NumInd)
        ReDim genValue_P(NumInd)
        For i = 1 To NumInd


            Phenotype_P(i) = Phenotype(i)
            genValue_P(i) = genValue(i)
            Dim file_source As String
            Dim file_out As String
            file_source = LastGenDir & "F" & CStr(NumGen) & "_" & i & ".txt"
            file_out = ParentsDir & "P_" & CStr(i) & ".txt"
            ' The True argument lets an existing parent file be overwritten. A missing source file
            ' throws and stops the remaining steps.
            System.IO.File.Copy(file_source, file_out, True)

        Next i

        File_cl_Parents = ProjectDir & "\main\Parents_Causal_Loci.txt"
        ' File number 1 is used for each output in turn, so it must be closed before it is opened
        ' again for the ancestor table.
        FileOpen(1, File_cl_Parents, OpenMode.Output)
        Dim row As String
        For i = 1 To NumInd

            row = CStr(i)

            For k = 1 To NumCausalLoci

                ' Each row holds the individual's index followed by three tab-separated fields for
                ' every causal locus: Num_cL(k), w_cL(i, k) and m_cL(i, k).
                row = row & vbTab & Num_cL(k) & vbTab & w_cL(i, k) & vbTab & m_cL(i, k)

            Next k

            PrintLine(1, row)
            genValue_P(i) = genValue(i)
            Phenotype_P(i) = Phenotype(i)
        Next i

        FileClose(1)


        FileOpen(1, P_Ancestor_File, OpenMode.Output)
        For i = 1 To NumParents

            Dim row2 As String
            row2 = CStr(i)

            ' Writes a fixed 100 pairs of F_An_w and F_An_m per parent, whatever the other
            ' settings are.
            For k = 1 To 100

                row2 = row2 & vbTab & F_An_w(i, k) & vbTab & F_An_m(i, k)

            Next k


            PrintLine(1, row2)

        Next i

        FileClose(1)

        ' SaveLog still runs after Close, because the rest of this handler keeps executing.
        Call Me.Close()
        Call SaveLog()
    End Sub

    Private Sub Label18_Click(sender As Object, e As EventArgs) Handles Label18.Click

    End Sub

    ''' <summary>
    ''' CheckBox5, 6, 7, 8, 9, 10 and 13 form one exclusive group. Checking one unchecks the others
    ''' and CheckBox4, which sets optNoSelection back to 0 through CheckBox4's own handler. No Else
    ''' branch exists, so unchecking a box leaves opt_Select_Ind at its last value.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            opt_Select_Ind = 1
            CheckBox4.Checked = False
            CheckBox6.Checked = False
            CheckBox7.Checked = False
            CheckBox8.Checked = False
            CheckBox9.Checked = False
            CheckBox10.Checked = False
            CheckBox13.Checked = False
        End If
    End Sub

    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        If CheckBox6.Checked = True Then
            opt_Select_Ind = 2
            CheckBox4.Checked = False
            CheckBox5.Checked = False
            CheckBox7.Checked = False
            CheckBox8.Checked = False
            CheckBox9.Checked = False
            CheckBox10.Checked = False
            CheckBox13.Checked = False
            ' Shows the progress bar and its label for this mode. Nothing in these handlers hides
            ' them again.
            ProgressBar2.Visible = True
            Label20.Visible = True
        End If
    End Sub

    Private Sub CheckBox7_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox7.CheckedChanged
        If CheckBox7.Checked = True Then
            opt_Select_Ind = 3
            CheckBox4.Checked = False
            CheckBox5.Checked = False
            CheckBox6.Checked = False
            CheckBox8.Checked = False
            CheckBox9.Checked = False
            CheckBox10.Checked = False
            CheckBox13.Checked = False
        End If
    End Sub

    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles TextBox5.TextChanged
        NPeeds = Val(TextBox5.Text)
    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    Private Sub TextBox6_TextChanged(sender As Object, e As EventArgs) Handles TextBox6.TextChanged
        NumRep = Val(TextBox6.Text)


    End Sub

    ''' <summary>
    ''' Without a Handles clause, this declaration does not attach the method to any event.
    ''' </summary>
    Private Sub Label17_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Fires on each keystroke, so with Heritab = 0.3, typing "0.5" passes through 0 and 0 before
    ''' 0.5 brings up the warning. The value is stored even when it exceeds Heritab.
    ''' </summary>
    Private Sub TextBox7_TextChanged(sender As Object, e As EventArgs) Handles TextBox7.TextChanged
        SnpHeri = Val(TextBox7.Text)
        If SnpHeri > Heritab Then
            MsgBox("Causal SNP heritability cannot be larger than the total heritability!")
        End If
    End Sub

    Private Sub TextBox8_TextChanged(sender As Object, e As EventArgs) Handles TextBox8.TextChanged
        PercSelected_m = Val(TextBox8.Text)
    End Sub

    Private Sub CheckBox8_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox8.CheckedChanged
        If CheckBox8.Checked = True Then
            opt_Select_Ind = 4
            CheckBox4.Checked = False
            CheckBox5.Checked = False
            CheckBox6.Checked = False
            CheckBox7.Checked = False
            CheckBox9.Checked = False
            CheckBox10.Checked = False
            CheckBox13.Checked = False
        End If
    End Sub

    Private Sub CheckBox9_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox9.CheckedChanged
        ' Besides the selection group, this mode also unchecks CheckBox1 through CheckBox3, as
        ' CheckBox4 does.
        If CheckBox9.Checked = True Then
            opt_Select_Ind = 5
            CheckBox4.Checked = False
            CheckBox5.Checked = False
            CheckBox6.Checked = False
            CheckBox7.Checked = False
            CheckBox8.Checked = False
            CheckBox10.Checked = False
            CheckBox13.Checked = False
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
        End If
    End Sub


    ''' <summary>
    ''' Keeps N_SNPs_GS between 1 and NumLoci. With NumLoci = 1000, typing 1500 shows the message
    ''' and stores 1000, and empty or zero input stores 1.
    ''' </summary>
    Private Sub TextBox21_TextChanged(sender As Object, e As EventArgs) Handles TextBox21.TextChanged
        N_SNPs_GS = Val(TextBox21.Text)

        If N_SNPs_GS > NumLoci Then
            MsgBox("The number Of selected SNPs cannot be larger than the total number Of SNPs!")
            N_SNPs_GS = NumLoci
        End If
        If N_SNPs_GS <= 0 Then N_SNPs_GS = 1

    End Sub

    Private Sub CheckBox11_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox11.CheckedChanged
        If CheckBox11.Checked = True Then
            optCausalExluded = 1
        End If
        If CheckBox11.Checked = False Then
            optCausalExluded = 0
        End If
    End Sub

    ''' <summary>
    ''' CheckBox10 and CheckBox13 share opt_Select_Ind = 6 and differ only in optGengBLUP, which is
    ''' 0 here and 1 for CheckBox13.
    ''' </summary>
    Private Sub CheckBox10_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox10.CheckedChanged
        If CheckBox10.Checked = True Then
            opt_Select_Ind = 6
            optGengBLUP = 0
            CheckBox4.Checked = False
            CheckBox5.Checked = False
            CheckBox6.Checked = False
            CheckBox7.Checked = False
            CheckBox8.Checked = False
            CheckBox9.Checked = False
            CheckBox13.Checked = False
        End If
    End Sub

    Private Sub CheckBox13_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox13.CheckedChanged
        If CheckBox13.Checked = True Then
            opt_Select_Ind = 6
            optGengBLUP = 1
            CheckBox4.Checked = False
            CheckBox5.Checked = False
            CheckBox6.Checked = False
            CheckBox7.Checked = False
            CheckBox8.Checked = False
            CheckBox9.Checked = False
            CheckBox10.Checked = False
        End If
    End Sub


End Class
