Imports System.Threading
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Windows.Forms
Imports System.Security.Permissions

Partial Public Class frmSim
    Inherits System.Windows.Forms.Form

#Region "Code-Read Dataset"
    ''' <summary>
    ''' Number of worker threads for the current batch, always between 1 and 38.
    ''' </summary>
    Dim NumTR_R1 As Int32
    ''' <summary>
    ''' First item number for each worker. Slot k belongs to worker k and slot 0 is never used.
    ''' </summary>
    Dim Lim_R1_1() As Int32
    ''' <summary>
    ''' Last item number for each worker, inclusive. Together with Lim_R1_1 the ranges cover 1..N
    ''' exactly once.
    ''' </summary>
    Dim Lim_R1_2() As Int32
    ''' <summary>
    ''' Items finished so far by each worker. Only worker k writes slot k; the UI thread only reads
    ''' and sums the slots.
    ''' </summary>
    Dim Deliverable_R1() As Int32

#End Region

#Region "Code-Multi Thread"

    ''' <summary>
    ''' Splits items 1..N into one contiguous range per worker and starts the workers. It then
    ''' blocks the UI thread until the summed counters reach N, pumping messages so the progress bar
    ''' repaints.
    ''' </summary>
    Private Sub Multi_R1()
        ' ProcessorCount counts logical processors: 8 gives 6 workers, 64 is capped at 38, and 1
        ' or 2 give a single worker.
        Dim numProcessors As Int32 = Environment.ProcessorCount
        ' Keeps two processors free for the UI thread and the rest of the system. The clamps below
        ' keep the count at no more than 38 and no less than 1, even on one- or two-core machines.
        NumTR_R1 = numProcessors - 2
        If NumTR_R1 > 38 Then
            NumTR_R1 = 38
        End If
        If NumTR_R1 < 1 Then
            NumTR_R1 = 1
        End If
        ' Arrays are sized NumTR_R1 + 1 so they can be indexed 1..NumTR_R1 to match the worker
        ' numbers.
        Dim t(NumTR_R1) As System.Threading.Thread
        ' ReDim without Preserve gives fresh zeroed counters, so progress from an earlier batch
        ' never carries over. This must happen before any worker starts.
        ReDim Deliverable_R1(NumTR_R1)
        ReDim Lim_R1_1(NumTR_R1)
        ReDim Lim_R1_2(NumTR_R1)

        Dim N, Num, i, d1 As Int32

        ' Any MultiThread value other than 1, 2 or 3 leaves N at zero. Every range is then empty
        ' and the wait loop below is skipped.
        If MultiThread = 1 Then N = NumParents
        If MultiThread = 2 Then N = N_Pop1
        If MultiThread = 3 Then N = N_Pop2
        ' Integer division. The remainder goes to the last worker. Example: N = 100 with 6 workers
        ' gives Num = 16; workers 1-5 take 1-16, 17-32, 33-48, 49-64 and 65-80, and worker 6 takes
        ' 81-100, which is 20 items.
        Num = N \ NumTR_R1
        d1 = 0
        For i = 1 To NumTR_R1
            ' d1 is the last item of block i, and the start d1 - Num + 1 is the item after the
            ' previous block's end; for example, Num = 16 and i = 3 give 33..48.
            d1 = i * Num
            ' When N is smaller than the worker count, Num is 0. Every worker except the last then
            ' gets an empty range such as 1..0, and the last worker takes all of 1..N.
            If i = 1 Then
                Lim_R1_1(i) = 1
            Else
                Lim_R1_1(i) = d1 - Num + 1
            End If
            ' The last worker always ends at N, so the remainder of the division is never dropped.
            If i = NumTR_R1 Then
                Lim_R1_2(i) = N
            Else
                Lim_R1_2(i) = d1
            End If
        Next i
        ' Worker k runs DoThread_R1_k, which reads only slot k of the limit arrays. The thread
        ' index and the method number must stay paired.
        If NumTR_R1 >= 1 Then
            ' Threads made this way are foreground threads, and none of them is joined here; the
            ' counter sum in the wait loop is the only completion signal.
            t(1) = New System.Threading.Thread(AddressOf DoThread_R1_1)
            t(1).Start()
        End If

        If NumTR_R1 >= 2 Then
            t(2) = New System.Threading.Thread(AddressOf DoThread_R1_2)
            t(2).Start()
        End If
        If NumTR_R1 >= 3 Then
            t(3) = New System.Threading.Thread(AddressOf DoThread_R1_3)
            t(3).Start()
        End If

        If NumTR_R1 >= 4 Then
            t(4) = New System.Threading.Thread(AddressOf DoThread_R1_4)
            t(4).Start()
        End If
        If NumTR_R1 >= 5 Then
            t(5) = New System.Threading.Thread(AddressOf DoThread_R1_5)
            t(5).Start()
        End If

        If NumTR_R1 >= 6 Then
            t(6) = New System.Threading.Thread(AddressOf DoThread_R1_6)
            t(6).Start()
        End If
        If NumTR_R1 >= 7 Then
            t(7) = New System.Threading.Thread(AddressOf DoThread_R1_7)
            t(7).Start()
        End If
        If NumTR_R1 >= 8 Then
            t(8) = New System.Threading.Thread(AddressOf DoThread_R1_8)
            t(8).Start()
        End If

        If NumTR_R1 >= 9 Then
            t(9) = New System.Threading.Thread(AddressOf DoThread_R1_9)
            t(9).Start()
        End If
        If NumTR_R1 >= 10 Then
            t(10) = New System.Threading.Thread(AddressOf DoThread_R1_10)
            t(10).Start()
        End If

        If NumTR_R1 >= 11 Then
            t(11) = New System.Threading.Thread(AddressOf DoThread_R1_11)
            t(11).Start()
        End If
        If NumTR_R1 >= 12 Then
            t(12) = New System.Threading.Thread(AddressOf DoThread_R1_12)
            t(12).Start()
        End If

        If NumTR_R1 >= 13 Then
            t(13) = New System.Threading.Thread(AddressOf DoThread_R1_13)
            t(13).Start()
        End If
        If NumTR_R1 >= 14 Then
            t(14) = New System.Threading.Thread(AddressOf DoThread_R1_14)
            t(14).Start()
        End If

        If NumTR_R1 >= 15 Then
            t(15) = New System.Threading.Thread(AddressOf DoThread_R1_15)
            t(15).Start()
        End If
        If NumTR_R1 >= 16 Then
            t(16) = New System.Threading.Thread(AddressOf DoThread_R1_16)
            t(16).Start()
        End If

        If NumTR_R1 >= 17 Then
            t(17) = New System.Threading.Thread(AddressOf DoThread_R1_17)
            t(17).Start()
        End If
        If NumTR_R1 >= 18 Then
            t(18) = New System.Threading.Thread(AddressOf DoThread_R1_18)
            t(18).Start()
        End If

        If NumTR_R1 >= 19 Then
            t(19) = New System.Threading.Thread(AddressOf DoThread_R1_19)
            t(19).Start()
        End If
        If NumTR_R1 >= 20 Then
            t(20) = New System.Threading.Thread(AddressOf DoThread_R1_20)
            t(20).Start()
        End If

        If NumTR_R1 >= 21 Then
            t(21) = New System.Threading.Thread(AddressOf DoThread_R1_21)
            t(21).Start()
        End If
        If NumTR_R1 >= 22 Then
            t(22) = New System.Threading.Thread(AddressOf DoThread_R1_22)
            t(22).Start()
        End If

        If NumTR_R1 >= 23 Then
            t(23) = New System.Threading.Thread(AddressOf DoThread_R1_23)
            t(23).Start()
        End If
        If NumTR_R1 >= 24 Then
            t(24) = New System.Threading.Thread(AddressOf DoThread_R1_24)
            t(24).Start()
        End If

        If NumTR_R1 >= 25 Then
            t(25) = New System.Threading.Thread(AddressOf DoThread_R1_25)
            t(25).Start()
        End If
        If NumTR_R1 >= 26 Then
            t(26) = New System.Threading.Thread(AddressOf DoThread_R1_26)
            t(26).Start()
        End If

        If NumTR_R1 >= 27 Then
            t(27) = New System.Threading.Thread(AddressOf DoThread_R1_27)
            t(27).Start()
        End If
        If NumTR_R1 >= 28 Then
            t(28) = New System.Threading.Thread(AddressOf DoThread_R1_28)
            t(28).Start()
        End If

        If NumTR_R1 >= 29 Then
            t(29) = New System.Threading.Thread(AddressOf DoThread_R1_29)
            t(29).Start()
        End If
        If NumTR_R1 >= 30 Then
            t(30) = New System.Threading.Thread(AddressOf DoThread_R1_30)
            t(30).Start()
        End If

        If NumTR_R1 >= 31 Then
            t(31) = New System.Threading.Thread(AddressOf DoThread_R1_31)
            t(31).Start()
        End If
        If NumTR_R1 >= 32 Then
            t(32) = New System.Threading.Thread(AddressOf DoThread_R1_32)
            t(32).Start()
        End If

        If NumTR_R1 >= 33 Then
            t(33) = New System.Threading.Thread(AddressOf DoThread_R1_33)
            t(33).Start()
        End If
        If NumTR_R1 >= 34 Then
            t(34) = New System.Threading.Thread(AddressOf DoThread_R1_34)
            t(34).Start()
        End If

        If NumTR_R1 >= 35 Then
            t(35) = New System.Threading.Thread(AddressOf DoThread_R1_35)
            t(35).Start()
        End If
        If NumTR_R1 >= 36 Then
            t(36) = New System.Threading.Thread(AddressOf DoThread_R1_36)
            t(36).Start()
        End If

        If NumTR_R1 >= 37 Then
            t(37) = New System.Threading.Thread(AddressOf DoThread_R1_37)
            t(37).Start()
        End If
        If NumTR_R1 >= 38 Then
            t(38) = New System.Threading.Thread(AddressOf DoThread_R1_38)
            t(38).Start()
        End If

        ' The wait loop ends only when the counters add up to exactly the N used for the split.
        Dim Iprog As Int32 = 0

        ProgressBar2.Minimum = 0
        ' With N = 0 the bar range is 0..0 and the loop body never runs.
        ProgressBar2.Maximum = N
        ProgressBar2.Visible = True
        ' Each pass recomputes the total from zero instead of adding to the last total. The
        ' counters already hold cumulative values per worker.
        While Iprog < N
            Iprog = 0
            For i = 1 To NumTR_R1
                Iprog = Iprog + Deliverable_R1(i)
            Next i
            ' The total can never pass N, because each item is counted once by the worker that
            ' owns it. That keeps Value inside Minimum..Maximum.
            If Iprog > 0 Then
                ProgressBar2.Value = Iprog
                ' Lets the form repaint and handle input during the wait. The worker threads do
                ' not touch the form, so this call is what keeps the window responsive.
                Application.DoEvents()
            End If
        End While
        ' Reached only after every item has been counted, so all workers have finished their loops
        ' by this point.
        ProgressBar2.Visible = False

    End Sub
    ''' <summary>
    ''' Worker 1. It processes items Lim_R1_1(1)..Lim_R1_2(1) and counts each finished item in
    ''' Deliverable_R1(1). Every DoThread_R1_k is the same code using only slot k, so an edit here
    ''' must be repeated in all of them with each one's own index.
    ''' </summary>
    Private Sub DoThread_R1_1()
        ' Worker 1's range always starts at 1; with N = 1000 split over 30 workers it ends at 33.
        Dim i, Num_2 As Int32
        ' Num_2 starts one below the first item and is raised before use, so it always equals i.
        Num_2 = Lim_R1_1(1) - 1
        For i = Lim_R1_1(1) To Lim_R1_2(1)
            Num_2 = Num_2 + 1

            ' The three mode tests check the same value, so for each of modes 1-3 exactly one
            ' routine runs per item.
            If MultiThread = 1 Then
                ' In mode 1, item n is read from Parents\P_n.txt under ProjectDir. Item numbers
                ' start at 1, so the first file is P_1.txt.
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            ' Modes 2 and 3 pass the item number straight to their routine, without building a
            ' file path.
            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            ' The counter goes up only after the item's work returns. The progress total therefore
            ' counts completed items, not started ones.
            Deliverable_R1(1) = Deliverable_R1(1) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 2; same steps as DoThread_R1_1 using slot 2 only.
    ''' </summary>
    Private Sub DoThread_R1_2()
        ' Worker 2 starts at Num + 1, so with N = 1000 and 30 workers it takes 34..66. It runs
        ' only when ProcessorCount is at least 4.
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(2) - 1
        For i = Lim_R1_1(2) To Lim_R1_2(2)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(2) = Deliverable_R1(2) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 3; same steps as DoThread_R1_1 using slot 3 only.
    ''' </summary>
    Private Sub DoThread_R1_3()
        ' Worker 3 takes 67..99 when N = 1000 is split over 30 workers, and it runs only when
        ' ProcessorCount is at least 5.
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(3) - 1
        For i = Lim_R1_1(3) To Lim_R1_2(3)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(3) = Deliverable_R1(3) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 4 uses slot 4 only and otherwise follows DoThread_R1_1. It starts when ProcessorCount
    ''' is at least 6, and with N = 1000 over 30 workers it handles items 100..132.
    ''' </summary>
    Private Sub DoThread_R1_4()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(4) - 1
        For i = Lim_R1_1(4) To Lim_R1_2(4)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(4) = Deliverable_R1(4) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 5 uses slot 5 only and needs ProcessorCount of at least 7. In the 1000-item,
    ''' 30-worker split it handles 133..165.
    ''' </summary>
    Private Sub DoThread_R1_5()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(5) - 1
        For i = Lim_R1_1(5) To Lim_R1_2(5)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(5) = Deliverable_R1(5) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 6 uses slot 6 only. With exactly 6 workers it is the last one and runs to N; in the
    ''' 1000-item, 30-worker split it handles 166..198.
    ''' </summary>
    Private Sub DoThread_R1_6()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(6) - 1
        For i = Lim_R1_1(6) To Lim_R1_2(6)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(6) = Deliverable_R1(6) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 7 uses slot 7 only, is started from 9 processors up, and takes 199..231 when 1000
    ''' items are split over 30 workers.
    ''' </summary>
    Private Sub DoThread_R1_7()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(7) - 1
        For i = Lim_R1_1(7) To Lim_R1_2(7)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(7) = Deliverable_R1(7) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 8 uses slot 8 only, needs at least 10 processors, and takes 232..264 in the
    ''' 1000-item, 30-worker split.
    ''' </summary>
    Private Sub DoThread_R1_8()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(8) - 1
        For i = Lim_R1_1(8) To Lim_R1_2(8)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(8) = Deliverable_R1(8) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 9 uses slot 9 only, needs at least 11 processors, and takes 265..297 in the
    ''' 1000-item, 30-worker split.
    ''' </summary>
    Private Sub DoThread_R1_9()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(9) - 1
        For i = Lim_R1_1(9) To Lim_R1_2(9)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(9) = Deliverable_R1(9) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 10 uses slot 10 only and needs at least 12 processors; 1000 items over 30 workers
    ''' give it 298..330.
    ''' </summary>
    Private Sub DoThread_R1_10()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(10) - 1
        For i = Lim_R1_1(10) To Lim_R1_2(10)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(10) = Deliverable_R1(10) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 11 uses slot 11 only and needs at least 13 processors; 1000 items over 30 workers
    ''' give it 331..363.
    ''' </summary>
    Private Sub DoThread_R1_11()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(11) - 1
        For i = Lim_R1_1(11) To Lim_R1_2(11)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(11) = Deliverable_R1(11) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 12 uses slot 12 only and needs at least 14 processors; 1000 items over 30 workers
    ''' give it 364..396.
    ''' </summary>
    Private Sub DoThread_R1_12()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(12) - 1
        For i = Lim_R1_1(12) To Lim_R1_2(12)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(12) = Deliverable_R1(12) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 13 uses slot 13 only and needs at least 15 processors; 1000 items over 30 workers
    ''' give it 397..429.
    ''' </summary>
    Private Sub DoThread_R1_13()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(13) - 1
        For i = Lim_R1_1(13) To Lim_R1_2(13)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(13) = Deliverable_R1(13) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 14 uses slot 14 only and needs at least 16 processors; 1000 items over 30 workers
    ''' give it 430..462.
    ''' </summary>
    Private Sub DoThread_R1_14()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(14) - 1
        For i = Lim_R1_1(14) To Lim_R1_2(14)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(14) = Deliverable_R1(14) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 15 uses slot 15 only and needs at least 17 processors; 1000 items over 30 workers
    ''' give it 463..495.
    ''' </summary>
    Private Sub DoThread_R1_15()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(15) - 1
        For i = Lim_R1_1(15) To Lim_R1_2(15)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(15) = Deliverable_R1(15) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 16 uses slot 16 only and needs at least 18 processors; 1000 items over 30 workers
    ''' give it 496..528.
    ''' </summary>
    Private Sub DoThread_R1_16()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(16) - 1
        For i = Lim_R1_1(16) To Lim_R1_2(16)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(16) = Deliverable_R1(16) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 17 uses slot 17 only and needs at least 19 processors; 1000 items over 30 workers
    ''' give it 529..561.
    ''' </summary>
    Private Sub DoThread_R1_17()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(17) - 1
        For i = Lim_R1_1(17) To Lim_R1_2(17)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(17) = Deliverable_R1(17) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 18 uses slot 18 only and needs at least 20 processors; 1000 items over 30 workers
    ''' give it 562..594.
    ''' </summary>
    Private Sub DoThread_R1_18()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(18) - 1
        For i = Lim_R1_1(18) To Lim_R1_2(18)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(18) = Deliverable_R1(18) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 19 uses slot 19 only and needs at least 21 processors; 1000 items over 30 workers
    ''' give it 595..627.
    ''' </summary>
    Private Sub DoThread_R1_19()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(19) - 1
        For i = Lim_R1_1(19) To Lim_R1_2(19)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(19) = Deliverable_R1(19) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 20 uses slot 20 only and needs at least 22 processors; 1000 items over 30 workers
    ''' give it 628..660.
    ''' </summary>
    Private Sub DoThread_R1_20()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(20) - 1
        For i = Lim_R1_1(20) To Lim_R1_2(20)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(20) = Deliverable_R1(20) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 21 uses slot 21 only and needs at least 23 processors; 1000 items over 30 workers
    ''' give it 661..693.
    ''' </summary>
    Private Sub DoThread_R1_21()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(21) - 1
        For i = Lim_R1_1(21) To Lim_R1_2(21)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(21) = Deliverable_R1(21) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 22 uses slot 22 only and needs at least 24 processors; 1000 items over 30 workers
    ''' give it 694..726.
    ''' </summary>
    Private Sub DoThread_R1_22()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(22) - 1
        For i = Lim_R1_1(22) To Lim_R1_2(22)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(22) = Deliverable_R1(22) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 23 uses slot 23 only and needs at least 25 processors; 1000 items over 30 workers
    ''' give it 727..759.
    ''' </summary>
    Private Sub DoThread_R1_23()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(23) - 1
        For i = Lim_R1_1(23) To Lim_R1_2(23)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(23) = Deliverable_R1(23) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 24 uses slot 24 only and needs at least 26 processors; 1000 items over 30 workers
    ''' give it 760..792.
    ''' </summary>
    Private Sub DoThread_R1_24()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(24) - 1
        For i = Lim_R1_1(24) To Lim_R1_2(24)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(24) = Deliverable_R1(24) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 25 uses slot 25 only and needs at least 27 processors; 1000 items over 30 workers
    ''' give it 793..825.
    ''' </summary>
    Private Sub DoThread_R1_25()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(25) - 1
        For i = Lim_R1_1(25) To Lim_R1_2(25)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(25) = Deliverable_R1(25) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 26 uses slot 26 only and needs at least 28 processors; 1000 items over 30 workers
    ''' give it 826..858.
    ''' </summary>
    Private Sub DoThread_R1_26()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(26) - 1
        For i = Lim_R1_1(26) To Lim_R1_2(26)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(26) = Deliverable_R1(26) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 27 uses slot 27 only and needs at least 29 processors; 1000 items over 30 workers
    ''' give it 859..891.
    ''' </summary>
    Private Sub DoThread_R1_27()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(27) - 1
        For i = Lim_R1_1(27) To Lim_R1_2(27)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(27) = Deliverable_R1(27) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 28 uses slot 28 only and needs at least 30 processors; 1000 items over 30 workers
    ''' give it 892..924.
    ''' </summary>
    Private Sub DoThread_R1_28()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(28) - 1
        For i = Lim_R1_1(28) To Lim_R1_2(28)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(28) = Deliverable_R1(28) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 29 uses slot 29 only and needs at least 31 processors; 1000 items over 30 workers
    ''' give it 925..957.
    ''' </summary>
    Private Sub DoThread_R1_29()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(29) - 1
        For i = Lim_R1_1(29) To Lim_R1_2(29)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(29) = Deliverable_R1(29) + 1
        Next i
    End Sub
    ''' <summary>
    ''' Worker 30 uses slot 30 only and needs at least 32 processors. With exactly 30 workers it is
    ''' the last one, so N = 1000 gives it 958..1000, which includes the 10 items left over from
    ''' 1000 \ 30 = 33.
    ''' </summary>
    Private Sub DoThread_R1_30()
        Dim i, Num_2 As Int32
        Num_2 = Lim_R1_1(30) - 1
        For i = Lim_R1_1(30) To Lim_R1_2(30)
            Num_2 = Num_2 + 1

            If MultiThread = 1 Then
                Dim Parent As String = ProjectDir & "\Parents\"
                Parent = Parent & "P_" & Num_2 & ".txt"
                ReadParentsgBLUP(Parent, Num_2)
            End If

            If MultiThread = 2 Then Ref_Genotypes_Trans(Num_2)
            If MultiThread = 3 Then Test_Genotypes_Trans(Num_2)

            Deliverable_R1(30) = Deliverable_R1(30) + 1
        Next i
    End Sub

#End Region
End Class
