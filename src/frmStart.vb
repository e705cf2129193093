' Main window of the program. It creates a project folder, loads a saved project from its log file
' and tab-separated data files into the shared variables of Module1, opens the other windows, and
' exports parent or offspring genotypes as HapMap-style text. Opening a project runs ReadLog
' first, because the counts it reads size the arrays that ReadAncestor and ReadCausal then fill.
' ReadGenome must run before ReadArchitecture, because it sets NumLoci. Each HapMap export splits
' the loci into parts and loads each individual's genotype slice for a part into stGenotype. It
' then spreads that part's loci over worker threads, each running CreateSNPline on its own range
' and counting progress in Deliverable_Th. The UI thread polls those counters, then appends the
' finished rows from lineSNP in locus order and frees both arrays before the next part.
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System
Imports System.Math
Imports Microsoft.VisualBasic.FileIO

Public Class frmStart
    Dim SizeData As Integer
    Dim Divisor As Integer
    Dim NumReads As Integer
    ''' <summary>
    ''' Holds one genotype substring per individual for the current part, indexed from 1; element 0
    ''' is never filled. The exports ReDim it to the number of individuals before reading a part and
    ''' Erase it after the part has been written, and worker threads only read it.
    ''' </summary>
    Dim stGenotype(Module1.NumParents) As String
    ''' <summary>
    ''' Finished HapMap rows, indexed by global locus number. Each worker thread writes only the
    ''' slots of its own loci, so no two threads share a slot. It is ReDim'd to NumLoci for every
    ''' part, and only the current part's range gets filled before it is written and erased.
    ''' </summary>
    Dim lineSNP(Module1.NumLoci) As String
    Private Thread1, Thread2, Thread3, Thread4, Thread5, Thread6 As System.Threading.Thread
    Dim Deliverable_1, Deliverable_2, Deliverable_3, Deliverable_4, Deliverable_5, Deliverable_6 As Integer
    ''' <summary>
    ''' Running total of the rows the workers have finished in the current part. The wait loop
    ''' rebuilds it from Deliverable_Th on every pass instead of adding to it.
    ''' </summary>
    Dim actualLocus As Integer
    ''' <summary>
    ''' Number of worker threads for a part. Both exports set it from the processor count before
    ''' each part starts.
    ''' </summary>
    Dim NumTh As Integer
    ''' <summary>
    ''' At field initialisation NumTh is still 0, so these four arrays hold a single element until
    ''' an export ReDims them to NumTh. Slots 1 to NumTh are used, and slot 0 stays empty.
    ''' </summary>
    Dim Th_P(NumTh) As Threading.Thread
    ''' <summary>
    ''' Per-thread count of finished loci. The ReDim at the start of each part resets every entry to
    ''' 0, and the wait loop relies on that to count only the current part.
    ''' </summary>
    Dim Deliverable_Th(NumTh) As Integer
    ''' <summary>
    ''' Inclusive first locus of each thread's range, by thread slot; Lim_2 holds the matching
    ''' inclusive last locus.
    ''' </summary>
    Dim Lim_1(NumTh) As Integer
    Dim Lim_2(NumTh) As Integer
    ''' <summary>
    ''' Counter used by ReadGenome to refresh the progress bar only once every 1000 loci.
    ''' </summary>
    Dim t As Integer
    ''' <summary>
    ''' Number of parts the loci are split into for an export. Each part is read, built and written
    ''' before the next one starts, so only one part's genotypes and rows are held in memory at a
    ''' time.
    ''' </summary>
    Dim NumParts As Integer
    ''' <summary>
    ''' Current part of an export. It is a field rather than a local because CreateSNPline, running
    ''' on the worker threads, reads it to turn a global locus number into an offset inside the
    ''' part's genotype substrings.
    ''' </summary>
    Dim Part As Integer
    ''' <summary>
    ''' Inclusive first locus of each part, with Loci_L2 holding the inclusive last. Index 0 stays
    ''' 0, which the part loop relies on when only one part is requested.
    ''' </summary>
    Dim Loci_L1(NumParts) As Integer
    Dim Loci_L2(NumParts) As Integer

    Private Sub FileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileToolStripMenuItem.Click

    End Sub

    Private Sub GenerateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenerateToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' End stops the whole program at once, without raising the forms' closing events.
    ''' </summary>
    Private Sub EndToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EndToolStripMenuItem.Click
        End
    End Sub

    ''' <summary>
    ''' Creates a new project. The chosen folder becomes ProjectDir, a main subfolder is created in
    ''' it, and the genome and log file paths are fixed inside that subfolder. The generate and
    ''' chromosome/allele menus are then enabled, and the parent, offspring and trait menus are
    ''' switched off.
    ''' </summary>
    Private Sub OpenInputDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenInputDataToolStripMenuItem.Click
        Dim fbd As New FolderBrowserDialog()
        fbd.RootFolder = Environment.SpecialFolder.Desktop
        fbd.SelectedPath = "C:\TelravoBackup\Programms\SnpScan\"
        fbd.Description = "Select New Project Files Path"
        ' If the dialog is cancelled, ProjectDir keeps whatever it held before. The steps below
        ' therefore still run when an earlier project path is set, and they stop only when
        ' ProjectDir is empty.
        If fbd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Module1.ProjectDir = fbd.SelectedPath
        End If
        If ProjectDir <> "" Then
            ProjectName = InputBox("Name of the new project?")
            Dim dir As String
            dir = ProjectDir + "\main\"
            ' CreateDirectory does nothing if the folder already exists, so choosing an existing
            ' project folder reuses its main subfolder instead of failing.
            My.Computer.FileSystem.CreateDirectory(dir)
            Module1.NameGenomeFile = dir + "Chromosome_allele_file.txt"
            Module1.logFile = dir + "LogFile.txt"

            ' NameGenomeFile was just set to a non-empty path, so this branch runs whenever the
            ' outer one does.
            If NameGenomeFile <> "" Then
                GenerateToolStripMenuItem.Enabled = True
                ChromosomesAllelesToolStripMenuItem.Enabled = True
                ParentsToolStripMenuItem.Enabled = False
                OffspringToolStripMenuItem.Enabled = False
                GeneticArchitectureOfTraitToolStripMenuItem.Enabled = False
            End If
        End If

    End Sub

    Private Sub lblDateChanged_Click(sender As Object, e As EventArgs) Handles lblDateChanged.Click

    End Sub

    ''' <summary>
    ''' Sets the starting menu state from what Module1 already holds, hides Button1 and shows total
    ''' and available physical memory in megabytes.
    ''' </summary>
    Private Sub frmStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Divisor = 100000000
        ' With no genome file path, generating and simulating are switched off. With no parents,
        ' the two HapMap exports, simulation and analysis are switched off as well.
        If NameGenomeFile = "" Then
            GenerateToolStripMenuItem.Enabled = False
            SimToolStripMenuItem.Enabled = False
        End If
        If NumParents = 0 Then
            SaveParentsAsHapmapfileToolStripMenuItem.Enabled = False
            SaveOffspringAsHapmapfileToolStripMenuItem.Enabled = False
            SimToolStripMenuItem.Enabled = False
            AnalyseToolStripMenuItem.Enabled = False

        End If
        OffspringToolStripMenuItem.Enabled = False
        ' Button1_Click writes distribution samples to a file, and the button starts out hidden
        ' here.
        Button1.Visible = False

        Dim m_available As Double
        Dim m_total As Double
        ' Dividing the byte counts by 1024 twice gives megabytes; for example 17,179,869,184 bytes
        ' gives 16,384.
        m_total = My.Computer.Info.TotalPhysicalMemory / 1024 / 1024
        m_available = My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024

        ' Round the result to the nearest whole number.
        m_total = Math.Round(m_total, 0, MidpointRounding.AwayFromZero)
        m_available = Math.Round(m_available, 0, MidpointRounding.AwayFromZero)

        Label4.Text = m_total
        ' The bar runs from 1 to the total, so its filled length shows available memory as a share
        ' of total memory. The same display is refreshed during both exports.
        ProgressBar2.Maximum = m_total
        ProgressBar2.Minimum = 1
        ProgressBar2.Value = m_available
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Loads the project settings from a log file the user picks. Each of the first 36 lines of the
    ''' file maps to one fixed setting by its position, so the file's line order must match exactly.
    ''' After those lines the values come in pairs, a genetic value followed by a phenotype, one
    ''' pair per individual in order.
    ''' </summary>
    Private Sub ReadLog()
        Dim ofd As New OpenFileDialog
        ofd.Filter = "LogFile (*.txt)|*.txt"
        ofd.Title = "Open the log file (LogFile.txt)"
        ofd.FileName = ""
        If ofd.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' A cancelled dialog leaves logFile at its previous value, so reading then uses that
            ' earlier path. Only an empty path stops here.
            logFile = ofd.FileName
        End If
        If logFile = "" Then Exit Sub

        Dim fs As System.IO.FileStream = Nothing
        fs = System.IO.File.OpenRead(logFile)
        Dim sr As New StreamReader(fs)
        Dim count As Int32
        Dim str As String
        Dim genotype As String
        Dim phenotype As String
        Dim readDigital As Integer
        Dim NumPar As Integer
        Dim NumOff As Integer
        count = 0
        Try
            ' Peek returns -1 at the end of the stream, so the loop reads through the last line.
            Do While sr.Peek > -1
                count = count + 1
                str = sr.ReadLine
                If count = 1 Then ProjectName = str
                If count = 2 Then ProjectDir = str
                If count = 3 Then logFile = str
                If count = 4 Then NameGenomeFile = str
                ' CInt, CSng and CDbl parse using the current culture, so text that does not match
                ' it makes a conversion throw. The Finally block still closes the reader, and the
                ' error passes up to OpenProject, which shows its format message.
                If count = 5 Then NumLoci = CInt(str)
                If count = 6 Then NumChrom = CInt(str)
                If count = 7 Then GenomeSize = CSng(str)
                If count = 8 Then FreBiSNPs = CInt(str)
                If count = 9 Then FreTriSNPs = CInt(str)
                If count = 10 Then FreTetraSNPs = CInt(str)
                If count = 11 Then FreCA95 = CInt(str)
                If count = 12 Then FreCA90 = CInt(str)
                If count = 13 Then FreCa50 = CInt(str)
                If count = 14 Then CrossOver = CDbl(str)
                If count = 15 Then NamTrait = str
                If count = 16 Then MeanFPop = CSng(str)
                If count = 17 Then Variance = CDbl(str)
                If count = 18 Then ScaleFTrait = CDbl(str)
                If count = 19 Then CorrectGen = CDbl(str)
                If count = 20 Then SDEnvir = CDbl(str)
                If count = 21 Then NullTrait = CDbl(str)
                If count = 22 Then NumCausalLoci = CInt(str)
                If count = 23 Then Heritab = CInt(str)
                If count = 24 Then optDistEffects = CInt(str)
                If count = 25 Then ExponentLoci = CDbl(str)
                If count = 26 Then SDNormEffects = CDbl(str)
                If count = 27 Then NumParents = CInt(str)
                ' NumCausalLoci comes from an earlier line of the file, so both counts are known
                ' when the value and causal-locus arrays are sized here. ReDim without Preserve
                ' also clears any data left from a previously opened project.
                If count = 27 Then
                    ReDim genValue_P(NumParents)
                    ReDim genValue(NumParents)
                    ReDim Phenotype_P(NumParents)
                    ReDim Module1.Phenotype(NumParents)
                    ReDim w_cL_P(NumParents, NumCausalLoci)
                    ReDim m_cL_P(NumParents, NumCausalLoci)
                    ReDim Num_cL(NumCausalLoci)
                End If
                If count = 28 Then NumAncestors = CInt(str)
                If count = 29 Then NumF1 = CInt(str)
                If count = 30 Then FileArchitecture = str
                If count = 31 Then FileQG = str
                If count = 32 Then NumGen = CInt(str)
                If count = 33 Then NumInd = CInt(str)
                If count = 34 Then genotype = str
                ' File_cl_Parents is the path that OpenProject later passes to ReadCausal.
                If count = 35 Then File_cl_Parents = str
                If count = 36 Then phenotype = str
                If count > 36 Then
                    If readDigital = 2 Then readDigital = 1
                    If readDigital = 0 Then
                        NumOff = NumOff + 1
                        genValue_P(NumOff) = CDbl(str)
                        genValue(NumOff) = genValue_P(NumOff)
                        readDigital = 2
                        Dim xt As String
                        ' Converting the stored Double back to text uses the current culture, so a
                        ' value with a fraction shows that culture's decimal separator.
                        ' DigitalCode becomes 1 for a comma and 2 for a point, and a whole number,
                        ' which has neither, leaves it unchanged.
                        xt = genValue(NumOff)
                        If xt.Contains(",") Then DigitalCode = 1
                        If xt.Contains(".") Then DigitalCode = 2
                    End If
                    If readDigital = 1 Then
                        NumPar = NumPar + 1
                        Phenotype_P(NumPar) = CDbl(str)
                        Module1.Phenotype(NumPar) = Phenotype_P(NumPar)
                        readDigital = 0
                    End If
                End If


            Loop
        Finally
            ' Closing the reader also closes the FileStream it wraps, also when a line fails to convert.
            sr.Close()
        End Try
    End Sub

    Private Sub ChromosomesAllelesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChromosomesAllelesToolStripMenuItem.Click
        frmChromAlleles.Show()
    End Sub

    ''' <summary>
    ''' Show opens the form without blocking, so this window stays usable while the other one is
    ''' open.
    ''' </summary>
    Private Sub SimToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SimToolStripMenuItem.Click
        frmSim.Show()
    End Sub

    Private Sub ResultsToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ParentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ParentsToolStripMenuItem.Click
        frmParents.Show()
    End Sub

    ''' <summary>
    ''' Opens a saved project in this order: first the log settings, then, if there are parents,
    ''' their ancestor and causal-locus genotypes, then the genome and trait architecture. Finally
    ''' it enables the menus that the loaded data allows.
    ''' </summary>
    Private Sub OpenProjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenProjectToolStripMenuItem.Click

        Dim stat As Integer
        stat = 0

        ' Any runtime error in the calls below, such as a failed number conversion or a missing
        ' file, jumps to L0 with stat still 0. The user then sees one format message, and the menu
        ' updates below are skipped.
        On Error GoTo L0

        '      Reads the metadata from LogFile.txt.
        Call ReadLog()
        If NumParents > 0 Then
            ' Ancestor genotypes are kept for at most 100 loci per row, with P_An_w taking the
            ' first value of each pair and P_An_m the second.
            ReDim P_An_w(NumParents, 100)
            ReDim P_An_m(NumParents, 100)
            P_Ancestor_File = ProjectDir + "\main\" + "P_Ancestor_File.txt"
            ' The ancestor file path is built from ProjectDir, while the causal-locus file path is
            ' taken as stored in the log.
            ReadAncestor(P_Ancestor_File)
            ReadCausal(File_cl_Parents)
        End If
        'architecture will be read in the subroutine ReadArchitecture(File) only for selected loci ( selectedLocus(loc)=1).
        Call ReadGenome(NameGenomeFile)
        Call ReadArchitecture(FileArchitecture)
        Label1.Text = "Process"
        GenerateToolStripMenuItem.Enabled = True
        OffspringToolStripMenuItem.Enabled = False
        Application.DoEvents()
        If NumParents = 0 Then
            OffspringToolStripMenuItem.Enabled = False
        Else
            SaveParentsAsHapmapfileToolStripMenuItem.Enabled = True
        End If
        ' Offspring export and analysis need at least one generation, while simulation and
        ' analysis need parents. So both checks can enable AnalyseToolStripMenuItem.
        If NumGen > 0 Then
            SaveOffspringAsHapmapfileToolStripMenuItem.Enabled = True
            AnalyseToolStripMenuItem.Enabled = True
        End If
        If NumParents > 0 Then
            SimToolStripMenuItem.Enabled = True
            AnalyseToolStripMenuItem.Enabled = True
        End If
        ' This line is reached only when every read has succeeded. Falling through to L0 with stat
        ' = 1 skips the message.
        stat = 1
L0:
        If stat = 0 Then
            MsgBox("The selected file is not in the correct format!")
        End If
    End Sub

    ''' <summary>
    ''' Reads one tab-separated row per ancestor, and row n fills index n. The first field of each
    ''' row is skipped, and the remaining fields alternate between the P_An_w and P_An_m values of
    ''' successive loci. For a row "X 1 3 2 4", locus 1 gets 1 and 3, and locus 2 gets 2 and 4.
    ''' </summary>
    Private Sub ReadAncestor(file As String)
        Dim Ancestor As Integer
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(file)
            '       Define where the data is in the file.
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.Delimiters = New String() {vbTab}
            Dim currentRow As String()
            Dim NumLocus As Integer
            '    Read number of potential ancestor
            Dim currentField As String
            '      Loop through all rows of data.
            Do While Not MyReader.EndOfData
                Ancestor = Ancestor + 1
                currentRow = MyReader.ReadFields()
                NumLocus = 0
                Dim Value As Integer
                Dim nextValue As Integer = 0

                Dim k As Integer = 0
                For Each currentField In currentRow
                    k = k + 1
                    ' CInt throws on a non-numeric field, which sends OpenProject to its format
                    ' message.
                    Value = CInt(currentField)

                    '       Read Paternal and Maternal ancestor genotype
                    If k > 1 Then
                        ' nextValue is 0 when the next field belongs to P_An_w. After storing it
                        ' becomes 2, so the check for 1 is not met on the same field. On the
                        ' following field 2 is turned into 1, which stores the P_An_m value and
                        ' resets to 0.
                        If nextValue = 2 Then nextValue = 1

                        If nextValue = 0 Then
                            NumLocus = NumLocus + 1
                            P_An_w(Ancestor, NumLocus) = Value

                            nextValue = 2
                        End If
                        If nextValue = 1 Then
                            P_An_m(Ancestor, NumLocus) = Value
                            nextValue = 0
                        End If

                    End If

                Next

            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Reads one row per parent. After the first field, the fields come in triples: causal locus
    ''' number, w_cL_P value and m_cL_P value. For a row "P 17 2 3 40 1 1", slot 1 is locus 17 with
    ''' 2 and 3, and slot 2 is locus 40 with 1 and 1. Every row rewrites Num_cL, so it ends up
    ''' holding the locus numbers from the last row.
    ''' </summary>
    Private Sub ReadCausal(file As String)
        Dim Parent As Integer
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(file)
            '       Define where the data is in the file.
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.Delimiters = New String() {vbTab}
            Dim currentRow As String()
            Dim NumLocus As Integer
            Dim currentField As String
            '      Loop through all rows of data.
            Do While Not MyReader.EndOfData
                Parent = Parent + 1
                currentRow = MyReader.ReadFields()
                NumLocus = 0
                Dim Value As Integer
                Dim nextValue As Integer = 0
                Dim k As Integer = 0
                For Each currentField In currentRow
                    k = k + 1
                    Value = CInt(currentField)

                    '       Read causal locus and paternal and maternal genotype
                    If k > 1 Then
                        ' nextValue steps 0, 3, 1, 4, 2, 0. The values 3 and 4 carry the state
                        ' over to the next field, so a single field never passes two of the If
                        ' blocks below.
                        If nextValue = 3 Then nextValue = 1
                        If nextValue = 4 Then nextValue = 2
                        If nextValue = 0 Then
                            NumLocus = NumLocus + 1
                            Num_cL(NumLocus) = Value
                            nextValue = 3
                        End If
                        If nextValue = 1 Then
                            w_cL_P(Parent, NumLocus) = Value
                            nextValue = 4
                        End If
                        If nextValue = 2 Then
                            m_cL_P(Parent, NumLocus) = Value
                            nextValue = 0
                        End If
                    End If

                Next
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Reads the genome file. Each of its first four lines carries, in its second field, the
    ''' project name, project folder, chromosome count and locus count. Every later line describes
    ''' one locus, whose index is the line number minus 4. A locus line holds the name, chromosome,
    ''' position and the frequencies of A, C, G and T.
    ''' </summary>
    Private Sub ReadGenome(file As String)
        Label1.Text = "Reading allele frequencies"
        Application.DoEvents()
        ProgressBar1.Minimum = 1
        ' The maximum first comes from the NumLoci that ReadLog set, and it is set again once the
        ' file's own locus count has been read.
        ProgressBar1.Maximum = NumLoci

        Dim LineNumber As Integer
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(file)

            '       Define where the data is in the file.
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.Delimiters = New String() {vbTab}
            Dim currentRow As String()
            '      Loop through all rows and read in line the data for each locus.
            Dim currentField As String
            Dim NumLocus As Integer
            t = 0
            Do While Not MyReader.EndOfData
                LineNumber = LineNumber + 1
                currentRow = MyReader.ReadFields()
                NumLocus = 0
                Dim Value As String
                Dim k As Integer = 0
                For Each currentField In currentRow
                    k = k + 1
                    Value = currentField
                    '       Fill Project name
                    If LineNumber = 1 Then
                        If k = 2 Then ProjectName = Value
                    End If
                    '       Fill output directory
                    If LineNumber = 2 Then
                        If k = 2 Then ProjectDir = Value
                    End If
                    '       Fill number of Chromosome
                    If LineNumber = 3 Then
                        ' The chromosome count has to come before the locus count in the file,
                        ' because the locus-count line sizes NumLociChrom from NumChrom.
                        If k = 2 Then NumChrom = CInt(Value)
                    End If
                    '       Fill number of Loci
                    If LineNumber = 4 Then
                        If k = 2 Then
                            NumLoci = CInt(Value)
                            ' ReDim without Preserve discards the loci of an earlier project
                            ' before the per-locus lines are filled.
                            ReDim FreAllel_A(NumLoci), FreAllel_C(NumLoci), FreAllel_G(NumLoci), FreAllel_T(NumLoci)
                            ReDim PosLocus(NumLoci), NamLocus(NumLoci), ChromLocus(NumLoci)
                            ReDim NumLociChrom(NumChrom)
                            ProgressBar1.Minimum = 1
                            ProgressBar1.Maximum = NumLoci
                        End If
                    End If
                    If LineNumber > 4 Then
                        NumLocus = LineNumber - 4
                        '     Fill locus name
                        If k = 1 Then
                            ' t counts loci across the whole file and is reset at 1000, so the
                            ' progress bar and DoEvents run once per 1000 loci instead of on every
                            ' line.
                            t = t + 1
                            If t = 1000 Then
                                ProgressBar1.Value = NumLocus
                                Application.DoEvents()
                                t = 0
                            End If
                            NamLocus(NumLocus) = Value


                        End If
                        '       Fill Chromosome
                        If k = 2 Then
                            ChromLocus(NumLocus) = CInt(Value)
                        End If
                        '       Fill Position
                        If k = 3 Then
                            PosLocus(NumLocus) = CInt(Value)
                        End If
                        '       Fill frequency of nucleotide A
                        If k = 4 Then FreAllel_A(NumLocus) = CDbl(Value)
                        '       Fill frequency of nucleotide C
                        If k = 5 Then FreAllel_C(NumLocus) = CDbl(Value)
                        '       Fill frequency of nucleotide G
                        If k = 6 Then FreAllel_G(NumLocus) = CDbl(Value)
                        '       Fill frequency of nucleotide T
                        If k = 7 Then FreAllel_T(NumLocus) = CDbl(Value)
                    End If
                Next
            Loop
        End Using
        ' Resets the bar so the next operation starts from an empty display.
        ProgressBar1.Value = 1
        Application.DoEvents()
        Label1.Text = ""
    End Sub
    ''' <summary>
    ''' Marks the loci listed in the architecture file as selected for the trait and stores their
    ''' effect values. The first line is a header. In each later line, field 1 is the locus index,
    ''' fields 4 to 7 go to EffectAllel columns 1 to 4, field 8 goes to R2Max and field 9 to
    ''' FreEffectAllel; fields 2 and 3 are not stored.
    ''' </summary>
    Private Sub ReadArchitecture(file As String)
        Label1.Text = "Reading genetic architecture"
        Application.DoEvents()
        ' These arrays are sized from NumLoci, so ReadGenome must have run first. The ReDim also
        ' clears all earlier selections, leaving only the loci in this file marked.
        ReDim selectedLocus(NumLoci), EffectAllel(NumLoci, 4), FreEffectAllel(NumLoci), R2Max(NumLoci)
        Dim LineNumber As Integer
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(file)

            '       Define where the data is in the file.
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.Delimiters = New String() {vbTab}
            Dim currentRow As String()
            '      Loop through all rows and read in line the data for each locus.
            Dim currentField As String
            Dim X As Integer
            Do While Not MyReader.EndOfData
                LineNumber = LineNumber + 1
                currentRow = MyReader.ReadFields()
                X = 0
                Dim Value As String
                Dim k As Integer = 0
                For Each currentField In currentRow
                    k = k + 1
                    Value = currentField

                    '       Fill locus name
                    If LineNumber > 1 Then
                        '   k=1   ' Locus;Chromosome;ChromLocus;Allel_A;Allel_C;Allel_G;Allel_T;EffectAllel_A;EffectAllel_C;EffectAllel_G;EffectAllel_T;QG_locus;FreAlleleSel
                        If k = 1 Then
                            ' The text is converted to an integer index. A locus number above
                            ' NumLoci throws, and in OpenProject that ends in the format message.
                            X = Value
                            selectedLocus(X) = 1 ' selected locus for the trait
                        End If
                        If k = 4 Then
                            EffectAllel(X, 1) = Value
                        End If

                        If k = 5 Then
                            EffectAllel(X, 2) = Value
                        End If
                        If k = 6 Then
                            EffectAllel(X, 3) = Value
                        End If
                        If k = 7 Then
                            EffectAllel(X, 4) = Value
                        End If
                        If k = 8 Then
                            R2Max(X) = Value
                        End If
                        If k = 9 Then
                            FreEffectAllel(X) = Value
                        End If
                    End If
                Next
            Loop

        End Using
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    Private Sub OffspringToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OffspringToolStripMenuItem.Click
        frmOffspring.Show()
    End Sub

    Private Sub SaveProjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveProjectToolStripMenuItem.Click
        Call SaveLog()
    End Sub
    ''' <summary>
    ''' Writes 100,000 rows to a fixed output file. Each row holds a row number, one value from
    ''' ValueNormDist with mean 0 and SD 10, and one value from ValueExpoDist with rate 0.5. It uses
    ''' file number 1, which it closes at the end.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim Lambda As Double
        Dim M As Double
        Dim SD As Double
        Dim file As String
        ' --- SD referes to the standard deviation which illustrates the value-range
        Call Randomize()
        Lambda = 0.5 ' the mean number of events (the reciprocal 1/Lambda= 2 is the average time between events: f(y)=Lambda*exp(-Lambda*x))
        M = 0.0 ' the mean value in a locus
        SD = 10.0 ' the standard deviation in a locus

        file = "C:/temp/dist.csv"
        ' OpenMode.Output creates the file, or overwrites it if it already exists.
        FileOpen(1, file, OpenMode.Output) ' output file
        Dim textline As String

        textline = "No" + ",Norm_M_" + CStr(M) + "_SD_" + CStr(SD) + vbTab + "Exp_" + CStr(Lambda)
        PrintLine(1, textline)
        For ii As Integer = 1 To 100000
            Dim ND As Double = ValueNormDist(M, SD)
            Dim ED As Double = ValueExpoDist(Lambda)
            textline = CStr(ii) + vbTab + CStr(ND) + vbTab + CStr(ED)
            PrintLine(1, textline)
        Next
        FileClose(1)
    End Sub

    Private Sub GeneticArchitectureOfTraitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GeneticArchitectureOfTraitToolStripMenuItem.Click
        frmArchitecture.Show()
    End Sub

    ''' <summary>
    ''' Exports all parents as a HapMap-style table: a header, then one row per locus with the locus
    ''' columns followed by one two-letter genotype per parent. The work is done in the number of
    ''' parts the user enters, each covering one block of loci, so only that block's genotypes and
    ''' rows are in memory at once.
    ''' </summary>
    Private Sub SaveParentsAsHapmapfileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveParentsAsHapmapfileToolStripMenuItem.Click

        Dim d1 As System.Windows.Forms.DialogResult
        Dim d2 As New SaveFileDialog
        d1 = d2.ShowDialog
        fileHapMap = d2.FileName
        ' The export stops when the save dialog returns no file name, which is what Cancel gives.
        If fileHapMap = "" Then Exit Sub
        ' Val returns 0 for text that does not start with a number, so a cancelled or invalid
        ' entry falls back to a single part.
        NumParts = Val(InputBox("Number of steps for data reading and writing?"))
        If NumParts < 1 Then NumParts = 1
        ReDim Loci_L1(NumParts), Loci_L2(NumParts)

        ' Part bounds: NumLoci \ NumParts drops the remainder. With NumLoci = 10 and NumParts =
        ' 3, NumLociPart is 3 and the parts are 1-3, 4-6 and 7-10. Each later part
        ' starts one past the previous end, and the last part always ends at NumLoci.
        Dim NumLociPart As Integer = NumLoci \ NumParts
        For Part = 1 To NumParts
            If Part = 1 Then
                Loci_L1(Part) = 1
                Loci_L2(Part) = NumLociPart
            Else
                Loci_L1(Part) = Loci_L2(Part - 1) + 1
                Loci_L2(Part) = Loci_L1(Part) + NumLociPart - 1
            End If
            ' When NumParts is 1, this branch also runs for part 1. Loci_L2(0) is 0 there, so the
            ' single part still starts at 1 and ends at NumLoci.
            If Part = NumParts Then
                Loci_L1(Part) = Loci_L2(Part - 1) + 1
                Loci_L2(Part) = NumLoci
            End If
        Next

        ' Each parent column name is followed by a tab, so the header line ends with a tab after
        ' the last name.
        Dim name As String
        name = ""
        For par = 1 To NumParents
            name = name + "P_" + CStr(par) + vbTab
        Next
        Dim line1 As String
        Dim line2 As String
        line1 = "rs" & vbTab & "alleles" & vbTab & "chrom" & vbTab & "pos" & vbTab & "strand" & vbTab & "assembly" & vbTab _
                     & "center" & vbTab & "protLSID" & vbTab & "assayLSID" & vbTab & "panelLSID" & vbTab & "QCcode"
        line2 = line1 + vbTab + name
        ' OpenMode.Output replaces any existing file with just the header. Each part later opens
        ' the file for Append.
        FileOpen(1, fileHapMap, OpenMode.Output)
        PrintLine(1, line2)
        FileClose(1)
        For Part = 1 To NumParts
            ProgressBar1.Maximum = NumParents
            ProgressBar1.Minimum = 1

            Label1.Text = Part & " of " & NumParts & ": Create Hapmap-file: reading genotypes parents"
            Application.DoEvents()
            ' ReDim discards the previous part's substrings and makes room for one substring per
            ' parent at indexes 1 to NumParents.
            ReDim stGenotype(NumParents)
            Dim m_available As Double
            Dim m_total As Double
            Dim count As Integer = 0
            For numpa = 1 To NumParents
                count = count + 1
                Dim dir As String
                dir = ProjectDir + "\Parents\"
                ' Parent n's genotype file is P_n.txt in the Parents folder under ProjectDir. Its
                ' first two lines are skipped and the rest is read as one string. Every part reads
                ' each file in full again and keeps only its own slice.
                dir = dir + "P_" + CStr(numpa) + ".txt"
                Dim sr1 As New StreamReader(dir)
                For j = 1 To 2
                    sr1.ReadLine()
                Next
                Dim genotyp As String
                genotyp = sr1.ReadToEnd()
                sr1.Close()
                Dim ini As Integer
                Dim lon As Integer
                Dim genot As String
                ' Each locus takes 5 characters in the genotype string. A part from Loci_L1 to
                ' Loci_L2 therefore starts at (Loci_L1 - 1) * 5 and spans 5 characters per locus,
                ' so a part from 4 to 6 gives ini 15 and lon 15. Substring throws if the string is
                ' shorter than ini + lon.
                ini = (Loci_L1(Part) - 1) * 5
                lon = 5 + (Loci_L2(Part) - Loci_L1(Part)) * 5
                genot = genotyp.Substring(ini, lon)
                stGenotype(numpa) = genot
                '    Display available RAM
                If count > 10 Then
                    ProgressBar1.Value = numpa

                    m_total = My.Computer.Info.TotalPhysicalMemory / 1024 / 1024
                    m_available = My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024
                    ' Round the result to the nearest whole number.
                    m_total = Math.Round(m_total, 0, MidpointRounding.AwayFromZero)
                    m_available = Math.Round(m_available, 0, MidpointRounding.AwayFromZero)
                    Label4.Text = m_total
                    ProgressBar2.Maximum = m_total
                    ProgressBar2.Minimum = 1
                    ProgressBar2.Value = m_available
                    Application.DoEvents()
                    count = 0
                End If

            Next
            Label1.Text = Part & " of " & NumParts & ": Create Hapmap-file: prepare rows for loci"
            ProgressBar1.Value = 1
            ' The bar maximum is the number of loci in the part, matching the sum the wait loop
            ' below displays.
            ProgressBar1.Maximum = Loci_L2(Part) - Loci_L1(Part) + 1
            Application.DoEvents()


            ' The thread count is ProcessorCount minus 2, kept between 1 and 38 because only
            ' DoThread_1 to DoThread_38 exist and are started below. Raising the cap needs more of
            ' those methods and matching start blocks. With 8 processors this gives 6 threads;
            ' with 2 it gives 1.
            Dim nc As Integer = Environment.ProcessorCount
            NumTh = nc - 2
            If NumTh > 38 Then NumTh = 38
            If NumTh < 1 Then NumTh = 1
            ReDim Th_P(NumTh), Deliverable_Th(NumTh), Lim_1(NumTh), Lim_2(NumTh)
            ReDim lineSNP(NumLoci)
            ' NumLocPerThread is the part's span minus one, divided by the thread count. Assigning
            ' the Double result to an Integer rounds half to even. For a part from 1 to 1000 with
            ' 6 threads, 999 / 6 = 166.5 rounds to 166, which gives the ranges 1-167, 168-333,
            ' 334-499, 500-665, 666-831 and 832-1000.
            Dim NumLocPerThread As Integer = Loci_L2(Part) - Loci_L1(Part)
            NumLocPerThread = NumLocPerThread / NumTh
            Dim msb As Integer = 0
            ' The first thread starts at the part's start, each later thread starts one past the
            ' previous thread's end, and the last thread ends at the part's end.
            For i = 1 To NumTh
                msb = i * NumLocPerThread
                If i = 1 Then
                    Lim_1(i) = Loci_L1(Part)
                Else
                    Lim_1(i) = Loci_L1(Part) + msb - NumLocPerThread + 1
                End If
                If i = NumTh Then
                    Lim_2(i) = Loci_L2(Part)
                Else
                    Lim_2(i) = Loci_L1(Part) + msb
                End If
            Next
            ' Each started thread runs its own DoThread_n, which reads its limits from slot n. So
            ' Lim_1 and Lim_2 must be filled before any thread is started.
            If NumTh >= 1 Then
                Th_P(1) = New System.Threading.Thread(AddressOf DoThread_1)
                Th_P(1).Start()
            End If
            If NumTh >= 2 Then
                Th_P(2) = New System.Threading.Thread(AddressOf DoThread_2)
                Th_P(2).Start()
            End If
            If NumTh >= 3 Then
                Th_P(3) = New System.Threading.Thread(AddressOf DoThread_3)
                Th_P(3).Start()
            End If
            If NumTh >= 4 Then
                Th_P(4) = New System.Threading.Thread(AddressOf DoThread_4)
                Th_P(4).Start()
            End If
            If NumTh >= 5 Then
                Th_P(5) = New System.Threading.Thread(AddressOf DoThread_5)
                Th_P(5).Start()
            End If
            If NumTh >= 6 Then
                Th_P(6) = New System.Threading.Thread(AddressOf DoThread_6)
                Th_P(6).Start()
            End If
            If NumTh >= 7 Then
                Th_P(7) = New System.Threading.Thread(AddressOf DoThread_7)
                Th_P(7).Start()
            End If
            If NumTh >= 8 Then
                Th_P(8) = New System.Threading.Thread(AddressOf DoThread_8)
                Th_P(8).Start()
            End If
            If NumTh >= 9 Then
                Th_P(9) = New System.Threading.Thread(AddressOf DoThread_9)
                Th_P(9).Start()
            End If
            If NumTh >= 10 Then
                Th_P(10) = New System.Threading.Thread(AddressOf DoThread_10)
                Th_P(10).Start()
            End If
            If NumTh >= 11 Then
                Th_P(11) = New System.Threading.Thread(AddressOf DoThread_11)
                Th_P(11).Start()
            End If
            If NumTh >= 12 Then
                Th_P(12) = New System.Threading.Thread(AddressOf DoThread_12)
                Th_P(12).Start()
            End If
            If NumTh >= 13 Then
                Th_P(13) = New System.Threading.Thread(AddressOf DoThread_13)
                Th_P(13).Start()
            End If
            If NumTh >= 14 Then
                Th_P(14) = New System.Threading.Thread(AddressOf DoThread_14)
                Th_P(14).Start()
            End If
            If NumTh >= 15 Then
                Th_P(15) = New System.Threading.Thread(AddressOf DoThread_15)
                Th_P(15).Start()
            End If
            If NumTh >= 16 Then
                Th_P(16) = New System.Threading.Thread(AddressOf DoThread_16)
                Th_P(16).Start()
            End If
            If NumTh >= 17 Then
                Th_P(17) = New System.Threading.Thread(AddressOf DoThread_17)
                Th_P(17).Start()
            End If
            If NumTh >= 18 Then
                Th_P(18) = New System.Threading.Thread(AddressOf DoThread_18)
                Th_P(18).Start()
            End If
            If NumTh >= 19 Then
                Th_P(19) = New System.Threading.Thread(AddressOf DoThread_19)
                Th_P(19).Start()
            End If
            If NumTh >= 20 Then
                Th_P(20) = New System.Threading.Thread(AddressOf DoThread_20)
                Th_P(20).Start()
            End If
            If NumTh >= 21 Then
                Th_P(21) = New System.Threading.Thread(AddressOf DoThread_21)
                Th_P(21).Start()
            End If
            If NumTh >= 22 Then
                Th_P(22) = New System.Threading.Thread(AddressOf DoThread_22)
                Th_P(22).Start()
            End If
            If NumTh >= 23 Then
                Th_P(23) = New System.Threading.Thread(AddressOf DoThread_23)
                Th_P(23).Start()
            End If
            If NumTh >= 24 Then
                Th_P(24) = New System.Threading.Thread(AddressOf DoThread_24)
                Th_P(24).Start()
            End If
            If NumTh >= 25 Then
                Th_P(25) = New System.Threading.Thread(AddressOf DoThread_25)
                Th_P(25).Start()
            End If
            If NumTh >= 26 Then
                Th_P(26) = New System.Threading.Thread(AddressOf DoThread_26)
                Th_P(26).Start()
            End If
            If NumTh >= 27 Then
                Th_P(27) = New System.Threading.Thread(AddressOf DoThread_27)
                Th_P(27).Start()
            End If
            If NumTh >= 28 Then
                Th_P(28) = New System.Threading.Thread(AddressOf DoThread_28)
                Th_P(28).Start()
            End If
            If NumTh >= 29 Then
                Th_P(29) = New System.Threading.Thread(AddressOf DoThread_29)
                Th_P(29).Start()
            End If
            If NumTh >= 30 Then
                Th_P(30) = New System.Threading.Thread(AddressOf DoThread_30)
                Th_P(30).Start()
            End If
            If NumTh >= 31 Then
                Th_P(31) = New System.Threading.Thread(AddressOf DoThread_31)
                Th_P(31).Start()
            End If
            If NumTh >= 32 Then
                Th_P(32) = New System.Threading.Thread(AddressOf DoThread_32)
                Th_P(32).Start()
            End If
            If NumTh >= 33 Then
                Th_P(33) = New System.Threading.Thread(AddressOf DoThread_33)
                Th_P(33).Start()
            End If
            If NumTh >= 34 Then
                Th_P(34) = New System.Threading.Thread(AddressOf DoThread_34)
                Th_P(34).Start()
            End If
            If NumTh >= 35 Then
                Th_P(35) = New System.Threading.Thread(AddressOf DoThread_35)
                Th_P(35).Start()
            End If
            If NumTh >= 36 Then
                Th_P(36) = New System.Threading.Thread(AddressOf DoThread_36)
                Th_P(36).Start()
            End If
            If NumTh >= 37 Then
                Th_P(37) = New System.Threading.Thread(AddressOf DoThread_37)
                Th_P(37).Start()
            End If
            If NumTh >= 38 Then
                Th_P(38) = New System.Threading.Thread(AddressOf DoThread_38)
                Th_P(38).Start()
            End If
            ' The UI thread waits here, polling in a tight loop, until the finished counts add up
            ' to the number of loci in the part. The rows in lineSNP are written only after this
            ' loop ends.
            actualLocus = 0
            Dim Count1 As Integer = 0
            Do While actualLocus < Loci_L2(Part) - Loci_L1(Part) + 1
                actualLocus = 0
                Count1 = Count1 + 1
                For h = 1 To NumTh
                    actualLocus = actualLocus + Deliverable_Th(h)
                Next
                ' Progress and DoEvents run only every 1001 passes, and only once at least one
                ' locus is done, so the window is repainted only at those moments while the
                ' workers run.
                If actualLocus > 0 And Count1 > 1000 Then
                    ProgressBar1.Value = actualLocus
                    Application.DoEvents()
                    Count1 = 0
                End If
            Loop
            Label1.Text = "Finishes Hapmap-file: writes rows of SNPs to the file"
            ' Append adds this part's rows after the header and the earlier parts, so the loci
            ' stay in ascending order across the whole file.
            FileOpen(1, fileHapMap, OpenMode.Append)
            ProgressBar1.Maximum = NumLoci
            ProgressBar1.Minimum = 1
            ProgressBar1.Value = 1
            Count1 = 0
            For Locus = Loci_L1(Part) To Loci_L2(Part)
                PrintLine(1, lineSNP(Locus))
                Count1 = Count1 + 1
                If Count1 = 10 Then
                    ProgressBar1.Value = Locus
                    Application.DoEvents()
                    Count1 = 0
                End If

            Next
            FileClose(1)
            ' Erasing both arrays releases this part's genotypes and rows before the next part
            ' reads its own.
            Erase stGenotype
            Erase lineSNP
            m_total = My.Computer.Info.TotalPhysicalMemory / 1024 / 1024
            m_available = My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024
            ' Round the result to the nearest whole number.
            m_total = Math.Round(m_total, 0, MidpointRounding.AwayFromZero)
            m_available = Math.Round(m_available, 0, MidpointRounding.AwayFromZero)
            Label4.Text = m_total
            ProgressBar2.Maximum = m_total
            ProgressBar2.Minimum = 1
            ProgressBar2.Value = m_available
            Label1.Text = ""
            ProgressBar1.Value = 1

            Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Each DoThread_n handles only Lim_1(n) to Lim_2(n) and is the only writer of
    ''' Deliverable_Th(n), which the UI thread reads for progress. L always equals i.
    ''' </summary>
    Private Sub DoThread_1()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(1) - 1
        For i = Lim_1(1) To Lim_2(1)
            L = L + 1
            Call CreateSNPline(L)
            ' The count rises only after CreateSNPline has stored the row for L, so every counted
            ' locus already has its row in lineSNP.
            Deliverable_Th(1) = Deliverable_Th(1) + 1
        Next
    End Sub
    ''' <summary>
    ''' Same loop as DoThread_1, bound to slot 2 of Lim_1, Lim_2 and Deliverable_Th. Its range
    ''' begins one past Lim_2(1).
    ''' </summary>
    Private Sub DoThread_2()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(2) - 1
        For i = Lim_1(2) To Lim_2(2)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(2) = Deliverable_Th(2) + 1
        Next
    End Sub
    Private Sub DoThread_3()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(3) - 1
        For i = Lim_1(3) To Lim_2(3)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(3) = Deliverable_Th(3) + 1
        Next
    End Sub
    Private Sub DoThread_4()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(4) - 1
        For i = Lim_1(4) To Lim_2(4)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(4) = Deliverable_Th(4) + 1
        Next
    End Sub
    Private Sub DoThread_5()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(5) - 1
        For i = Lim_1(5) To Lim_2(5)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(5) = Deliverable_Th(5) + 1
        Next
    End Sub
    Private Sub DoThread_6()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(6) - 1
        For i = Lim_1(6) To Lim_2(6)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(6) = Deliverable_Th(6) + 1
        Next
    End Sub
    Private Sub DoThread_7()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(7) - 1
        For i = Lim_1(7) To Lim_2(7)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(7) = Deliverable_Th(7) + 1
        Next
    End Sub
    Private Sub DoThread_8()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(8) - 1
        For i = Lim_1(8) To Lim_2(8)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(8) = Deliverable_Th(8) + 1
        Next
    End Sub
    Private Sub DoThread_9()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(9) - 1
        For i = Lim_1(9) To Lim_2(9)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(9) = Deliverable_Th(9) + 1
        Next
    End Sub
    Private Sub DoThread_10()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(10) - 1
        For i = Lim_1(10) To Lim_2(10)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(10) = Deliverable_Th(10) + 1
        Next
    End Sub
    Private Sub DoThread_11()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(11) - 1
        For i = Lim_1(11) To Lim_2(11)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(11) = Deliverable_Th(11) + 1
        Next
    End Sub
    Private Sub DoThread_12()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(12) - 1
        For i = Lim_1(12) To Lim_2(12)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(12) = Deliverable_Th(12) + 1
        Next
    End Sub
    Private Sub DoThread_13()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(13) - 1
        For i = Lim_1(13) To Lim_2(13)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(13) = Deliverable_Th(13) + 1
        Next
    End Sub
    Private Sub DoThread_14()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(14) - 1
        For i = Lim_1(14) To Lim_2(14)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(14) = Deliverable_Th(14) + 1
        Next
    End Sub
    ''' <summary>
    ''' Slot 15 runs only when the processor count gives NumTh of at least 15.
    ''' </summary>
    Private Sub DoThread_15()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(15) - 1
        For i = Lim_1(15) To Lim_2(15)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(15) = Deliverable_Th(15) + 1
        Next
    End Sub
    Private Sub DoThread_16()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(16) - 1
        For i = Lim_1(16) To Lim_2(16)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(16) = Deliverable_Th(16) + 1
        Next
    End Sub
    Private Sub DoThread_17()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(17) - 1
        For i = Lim_1(17) To Lim_2(17)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(17) = Deliverable_Th(17) + 1
        Next
    End Sub
    Private Sub DoThread_18()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(18) - 1
        For i = Lim_1(18) To Lim_2(18)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(18) = Deliverable_Th(18) + 1
        Next
    End Sub
    Private Sub DoThread_19()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(19) - 1
        For i = Lim_1(19) To Lim_2(19)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(19) = Deliverable_Th(19) + 1
        Next
    End Sub
    Private Sub DoThread_20()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(20) - 1
        For i = Lim_1(20) To Lim_2(20)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(20) = Deliverable_Th(20) + 1
        Next
    End Sub
    Private Sub DoThread_21()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(21) - 1
        For i = Lim_1(21) To Lim_2(21)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(21) = Deliverable_Th(21) + 1
        Next
    End Sub
    Private Sub DoThread_22()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(22) - 1
        For i = Lim_1(22) To Lim_2(22)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(22) = Deliverable_Th(22) + 1
        Next
    End Sub
    Private Sub DoThread_23()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(23) - 1
        For i = Lim_1(23) To Lim_2(23)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(23) = Deliverable_Th(23) + 1
        Next
    End Sub
    Private Sub DoThread_24()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(24) - 1
        For i = Lim_1(24) To Lim_2(24)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(24) = Deliverable_Th(24) + 1
        Next
    End Sub
    Private Sub DoThread_25()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(25) - 1
        For i = Lim_1(25) To Lim_2(25)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(25) = Deliverable_Th(25) + 1
        Next
    End Sub
    Private Sub DoThread_26()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(26) - 1
        For i = Lim_1(26) To Lim_2(26)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(26) = Deliverable_Th(26) + 1
        Next
    End Sub
    Private Sub DoThread_27()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(27) - 1
        For i = Lim_1(27) To Lim_2(27)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(27) = Deliverable_Th(27) + 1
        Next
    End Sub
    Private Sub DoThread_28()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(28) - 1
        For i = Lim_1(28) To Lim_2(28)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(28) = Deliverable_Th(28) + 1
        Next
    End Sub
    Private Sub DoThread_29()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(29) - 1
        For i = Lim_1(29) To Lim_2(29)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(29) = Deliverable_Th(29) + 1
        Next
    End Sub
    Private Sub DoThread_30()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(30) - 1
        For i = Lim_1(30) To Lim_2(30)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(30) = Deliverable_Th(30) + 1
        Next
    End Sub
    Private Sub DoThread_31()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(31) - 1
        For i = Lim_1(31) To Lim_2(31)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(31) = Deliverable_Th(31) + 1
        Next
    End Sub
    Private Sub DoThread_32()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(32) - 1
        For i = Lim_1(32) To Lim_2(32)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(32) = Deliverable_Th(32) + 1
        Next
    End Sub
    Private Sub DoThread_33()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(33) - 1
        For i = Lim_1(33) To Lim_2(33)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(33) = Deliverable_Th(33) + 1
        Next
    End Sub
    Private Sub DoThread_34()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(34) - 1
        For i = Lim_1(34) To Lim_2(34)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(34) = Deliverable_Th(34) + 1
        Next
    End Sub
    Private Sub DoThread_35()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(35) - 1
        For i = Lim_1(35) To Lim_2(35)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(35) = Deliverable_Th(35) + 1
        Next
    End Sub
    Private Sub DoThread_36()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(36) - 1
        For i = Lim_1(36) To Lim_2(36)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(36) = Deliverable_Th(36) + 1
        Next
    End Sub
    Private Sub DoThread_37()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(37) - 1
        For i = Lim_1(37) To Lim_2(37)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(37) = Deliverable_Th(37) + 1
        Next
    End Sub
    ''' <summary>
    ''' Highest slot. NumTh is capped at 38 so that every started thread has a matching method.
    ''' </summary>
    Private Sub DoThread_38()
        Dim i As Integer
        Dim L As Integer
        L = Lim_1(38) - 1
        For i = Lim_1(38) To Lim_2(38)
            L = L + 1
            Call CreateSNPline(L)
            Deliverable_Th(38) = Deliverable_Th(38) + 1
        Next
    End Sub
    ''' <summary>
    ''' Builds the HapMap row for one global locus and stores it in lineSNP(Locus). The row holds
    ''' the locus name, the allele list, chromosome, position, a "+" strand field and six NA fields,
    ''' followed by a tab and a two-letter genotype for each individual in stGenotype order. It runs
    ''' on worker threads and writes only its own lineSNP slot.
    ''' </summary>
    Private Sub CreateSNPline(ByVal Locus As Integer)
        Dim line As String
        Dim X As Integer

        X = 0
        Dim Allel As String
        Allel = ""
        ' X records whether an allele has been added yet, so a slash goes only between letters.
        ' Alleles with a frequency above 0 are listed in A, C, G, T order: frequencies 0, 0.3, 0.7
        ' and 0 give "C/G". If none is above 0, the field is empty.
        If FreAllel_A(Locus) > 0 Then
            Allel = Allel & "A"
            X = 1
        End If
        If FreAllel_C(Locus) > 0 Then
            If X = 1 Then
                Allel = Allel & "/C"
            Else
                Allel = Allel & "C"
                X = 1
            End If
        End If
        If FreAllel_G(Locus) > 0 Then
            If X = 1 Then
                Allel = Allel & "/G"
            Else
                Allel = Allel & "G"
                X = 1
            End If
        End If
        If FreAllel_T(Locus) > 0 Then
            If X = 1 Then
                Allel = Allel & "/T"
            Else
                Allel = Allel & "T"
            End If
        End If
        line = NamLocus(Locus) + vbTab _
                     & Allel + vbTab _
                     & ChromLocus(Locus) & vbTab _
                     & PosLocus(Locus) & vbTab _
                     & "+" + vbTab _
                     & "NA" + vbTab _
                     & "NA" + vbTab _
                     & "NA" + vbTab _
                     & "NA" + vbTab _
                     & "NA" + vbTab _
                     & "NA"
        Dim st As String = ""
        ' Fill genotype:Alleles

        Dim iniG As Integer
        Dim iniA As Integer
        Dim loc As Integer
        ' loc is the locus's 1-based position inside the current part's substrings. For part 1,
        ' Loci_L1 is 1, so both branches give the same value. With a part starting at 1001, locus
        ' 1003 gives loc 3, iniG 10 and iniA 12.
        If Part = 1 Then
            loc = Locus
        Else
            loc = Locus - (Loci_L1(Part) - 1)
        End If
        ' Within each 5-character locus block, character 0 holds the first allele code and
        ' character 2 the second.
        iniG = (loc - 1) * 5
        iniA = ((loc - 1) * 5) + 2
        Dim k As Integer
        Dim G As String
        Dim A As String
        Dim N As String
        ' Index 0 of stGenotype is never filled, so the loop starts at 1 and produces one column
        ' per individual.
        For k = 1 To UBound(stGenotype)
            G = stGenotype(k)(iniG)
            A = stGenotype(k)(iniA)
            N = ""
            ' The single character is compared with a number, so it is converted first. Codes 1 to
            ' 4 become A, C, G and T, and any other code adds nothing. A pair of codes 2 and 3
            ' gives "CG".
            If G = 1 Then N = N + "A"
            If G = 2 Then N = N + "C"
            If G = 3 Then N = N + "G"
            If G = 4 Then N = N + "T"
            If A = 1 Then N = N + "A"
            If A = 2 Then N = N + "C"
            If A = 3 Then N = N + "G"
            If A = 4 Then N = N + "T"
            st = st + vbTab + N

        Next
        lineSNP(Locus) = line + st
    End Sub
    ''' <summary>
    ''' Exports one offspring generation as a HapMap-style table in the same way as the parent
    ''' export, but reads the individuals from that generation's folder. When NumGen is above 0, the
    ''' user picks the generation and NumF1 is overwritten with NumInd. Otherwise generation 1 is
    ''' used, with the current NumF1 as the number of individuals.
    ''' </summary>
    Private Sub SaveOffspringAsHapmapfileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveOffspringAsHapmapfileToolStripMenuItem.Click

        Dim NumF As Integer
        If NumGen > 0 Then
            NumF = Val(InputBox("Which F-Generation: 1-" & NumGen & " ?"))
            ' Val gives 0 for blank or non-numeric input, and that cancels the export.
            If NumF < 1 Then Exit Sub
            NumF1 = NumInd
        Else
            NumF = 1
        End If
        Dim d1 As System.Windows.Forms.DialogResult
        Dim d2 As New SaveFileDialog
        d1 = d2.ShowDialog
        fileHapMap = d2.FileName
        If fileHapMap = "" Then Exit Sub
        Dim name As String
        name = ""
        For off = 1 To NumF1
            name = name + "F" + CStr(NumF) + "_" + CStr(off) + vbTab
        Next
        Dim line1 As String
        Dim line2 As String
        line1 = "rs" & vbTab & "alleles" & vbTab & "chrom" & vbTab & "pos" & vbTab & "strand" & vbTab & "assembly" & vbTab _
                     & "center" & vbTab & "protLSID" & vbTab & "assayLSID" & vbTab & "panelLSID" & vbTab & "QCcode"
        line2 = line1 + vbTab + name
        FileOpen(1, fileHapMap, OpenMode.Output)
        PrintLine(1, line2)
        FileClose(1)
        ' Here the file name and header come before the part count, the reverse of the parent
        ' export's order. The part bounds are computed the same way.
        NumParts = Val(InputBox("Number of steps for data reading and writing?"))
        If NumParts < 1 Then NumParts = 1
        ReDim Loci_L1(NumParts), Loci_L2(NumParts)

        Dim NumLociPart As Integer = NumLoci \ NumParts
        For Part = 1 To NumParts
            If Part = 1 Then
                Loci_L1(Part) = 1
                Loci_L2(Part) = NumLociPart
            Else
                Loci_L1(Part) = Loci_L2(Part - 1) + 1
                Loci_L2(Part) = Loci_L1(Part) + NumLociPart - 1
            End If
            If Part = NumParts Then
                Loci_L1(Part) = Loci_L2(Part - 1) + 1
                Loci_L2(Part) = NumLoci
            End If
        Next
        For Part = 1 To NumParts
            ProgressBar1.Maximum = NumF1
            ProgressBar1.Minimum = 1

            Label1.Text = Part & " of " & NumParts & ": Create Hapmap-file: reading genotypes parents"
            Application.DoEvents()
            ReDim stGenotype(NumF1)
            Dim m_available As Double
            Dim m_total As Double
            Dim count As Integer = 0
            For numpa = 1 To NumF1
                count = count + 1
                Dim dir As String
                ' Individual n of generation F is read from folder F<F> under ProjectDir, file
                ' F<F>_n.txt; for example, the seventh individual of generation 2 is F2_7.txt in
                ' folder F2.
                dir = ProjectDir + "\F" + CStr(NumF) + "\"
                dir = dir + "F" + CStr(NumF) + "_" + CStr(numpa) + ".txt"
                Dim sr1 As New StreamReader(dir)
                For j = 1 To 2
                    sr1.ReadLine()
                Next
                Dim genotyp As String
                genotyp = sr1.ReadToEnd()
                sr1.Close()
                Dim ini As Integer
                Dim lon As Integer
                Dim genot As String
                ini = (Loci_L1(Part) - 1) * 5
                lon = 5 + (Loci_L2(Part) - Loci_L1(Part)) * 5

                genot = genotyp.Substring(ini, lon)
                stGenotype(numpa) = genot
                '    Display available RAM
                If count > 10 Then
                    ProgressBar1.Value = numpa

                    m_total = My.Computer.Info.TotalPhysicalMemory / 1024 / 1024
                    m_available = My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024
                    ' Round the result to the nearest whole number.
                    m_total = Math.Round(m_total, 0, MidpointRounding.AwayFromZero)
                    m_available = Math.Round(m_available, 0, MidpointRounding.AwayFromZero)
                    Label4.Text = m_total
                    ProgressBar2.Maximum = m_total
                    ProgressBar2.Minimum = 1
                    ProgressBar2.Value = m_available
                    Application.DoEvents()
                    count = 0
                End If

            Next
            Label1.Text = Part & " of " & NumParts & ": Create Hapmap-file: prepare rows for loci"
            ProgressBar1.Value = 1
            ProgressBar1.Maximum = Loci_L2(Part) - Loci_L1(Part) + 1
            Application.DoEvents()


            Dim nc As Integer = Environment.ProcessorCount
            NumTh = nc - 2
            If NumTh > 38 Then NumTh = 38
            If NumTh < 1 Then NumTh = 1
            ReDim Th_P(NumTh), Deliverable_Th(NumTh), Lim_1(NumTh), Lim_2(NumTh)
            ReDim lineSNP(NumLoci)
            ' Uses the same thread split as the parent export. For example, a part of 1000 loci on
            ' 4 threads gives 999 / 4 = 249.75, rounded to 250, and the ranges 1-251, 252-501,
            ' 502-751 and 752-1000.
            Dim NumLocPerThread As Integer = Loci_L2(Part) - Loci_L1(Part)
            NumLocPerThread = NumLocPerThread / NumTh
            Dim msb As Integer = 0
            For i = 1 To NumTh
                msb = i * NumLocPerThread
                If i = 1 Then
                    Lim_1(i) = Loci_L1(Part)
                Else
                    Lim_1(i) = Loci_L1(Part) + msb - NumLocPerThread + 1
                End If
                If i = NumTh Then
                    Lim_2(i) = Loci_L2(Part)
                Else
                    Lim_2(i) = Loci_L1(Part) + msb
                End If
            Next
            If NumTh >= 1 Then
                Th_P(1) = New System.Threading.Thread(AddressOf DoThread_1)
                Th_P(1).Start()
            End If
            If NumTh >= 2 Then
                Th_P(2) = New System.Threading.Thread(AddressOf DoThread_2)
                Th_P(2).Start()
            End If
            If NumTh >= 3 Then
                Th_P(3) = New System.Threading.Thread(AddressOf DoThread_3)
                Th_P(3).Start()
            End If
            If NumTh >= 4 Then
                Th_P(4) = New System.Threading.Thread(AddressOf DoThread_4)
                Th_P(4).Start()
            End If
            If NumTh >= 5 Then
                Th_P(5) = New System.Threading.Thread(AddressOf DoThread_5)
                Th_P(5).Start()
            End If
            If NumTh >= 6 Then
                Th_P(6) = New System.Threading.Thread(AddressOf DoThread_6)
                Th_P(6).Start()
            End If
            If NumTh >= 7 Then
                Th_P(7) = New System.Threading.Thread(AddressOf DoThread_7)
                Th_P(7).Start()
            End If
            If NumTh >= 8 Then
                Th_P(8) = New System.Threading.Thread(AddressOf DoThread_8)
                Th_P(8).Start()
            End If
            If NumTh >= 9 Then
                Th_P(9) = New System.Threading.Thread(AddressOf DoThread_9)
                Th_P(9).Start()
            End If
            If NumTh >= 10 Then
                Th_P(10) = New System.Threading.Thread(AddressOf DoThread_10)
                Th_P(10).Start()
            End If
            If NumTh >= 11 Then
                Th_P(11) = New System.Threading.Thread(AddressOf DoThread_11)
                Th_P(11).Start()
            End If
            If NumTh >= 12 Then
                Th_P(12) = New System.Threading.Thread(AddressOf DoThread_12)
                Th_P(12).Start()
            End If
            If NumTh >= 13 Then
                Th_P(13) = New System.Threading.Thread(AddressOf DoThread_13)
                Th_P(13).Start()
            End If
            If NumTh >= 14 Then
                Th_P(14) = New System.Threading.Thread(AddressOf DoThread_14)
                Th_P(14).Start()
            End If
            If NumTh >= 15 Then
                Th_P(15) = New System.Threading.Thread(AddressOf DoThread_15)
                Th_P(15).Start()
            End If
            If NumTh >= 16 Then
                Th_P(16) = New System.Threading.Thread(AddressOf DoThread_16)
                Th_P(16).Start()
            End If
            If NumTh >= 17 Then
                Th_P(17) = New System.Threading.Thread(AddressOf DoThread_17)
                Th_P(17).Start()
            End If
            If NumTh >= 18 Then
                Th_P(18) = New System.Threading.Thread(AddressOf DoThread_18)
                Th_P(18).Start()
            End If
            If NumTh >= 19 Then
                Th_P(19) = New System.Threading.Thread(AddressOf DoThread_19)
                Th_P(19).Start()
            End If
            If NumTh >= 20 Then
                Th_P(20) = New System.Threading.Thread(AddressOf DoThread_20)
                Th_P(20).Start()
            End If
            If NumTh >= 21 Then
                Th_P(21) = New System.Threading.Thread(AddressOf DoThread_21)
                Th_P(21).Start()
            End If
            If NumTh >= 22 Then
                Th_P(22) = New System.Threading.Thread(AddressOf DoThread_22)
                Th_P(22).Start()
            End If
            If NumTh >= 23 Then
                Th_P(23) = New System.Threading.Thread(AddressOf DoThread_23)
                Th_P(23).Start()
            End If
            If NumTh >= 24 Then
                Th_P(24) = New System.Threading.Thread(AddressOf DoThread_24)
                Th_P(24).Start()
            End If
            If NumTh >= 25 Then
                Th_P(25) = New System.Threading.Thread(AddressOf DoThread_25)
                Th_P(25).Start()
            End If
            If NumTh >= 26 Then
                Th_P(26) = New System.Threading.Thread(AddressOf DoThread_26)
                Th_P(26).Start()
            End If
            If NumTh >= 27 Then
                Th_P(27) = New System.Threading.Thread(AddressOf DoThread_27)
                Th_P(27).Start()
            End If
            If NumTh >= 28 Then
                Th_P(28) = New System.Threading.Thread(AddressOf DoThread_28)
                Th_P(28).Start()
            End If
            If NumTh >= 29 Then
                Th_P(29) = New System.Threading.Thread(AddressOf DoThread_29)
                Th_P(29).Start()
            End If
            If NumTh >= 30 Then
                Th_P(30) = New System.Threading.Thread(AddressOf DoThread_30)
                Th_P(30).Start()
            End If
            If NumTh >= 31 Then
                Th_P(31) = New System.Threading.Thread(AddressOf DoThread_31)
                Th_P(31).Start()
            End If
            If NumTh >= 32 Then
                Th_P(32) = New System.Threading.Thread(AddressOf DoThread_32)
                Th_P(32).Start()
            End If
            If NumTh >= 33 Then
                Th_P(33) = New System.Threading.Thread(AddressOf DoThread_33)
                Th_P(33).Start()
            End If
            If NumTh >= 34 Then
                Th_P(34) = New System.Threading.Thread(AddressOf DoThread_34)
                Th_P(34).Start()
            End If
            If NumTh >= 35 Then
                Th_P(35) = New System.Threading.Thread(AddressOf DoThread_35)
                Th_P(35).Start()
            End If
            If NumTh >= 36 Then
                Th_P(36) = New System.Threading.Thread(AddressOf DoThread_36)
                Th_P(36).Start()
            End If
            If NumTh >= 37 Then
                Th_P(37) = New System.Threading.Thread(AddressOf DoThread_37)
                Th_P(37).Start()
            End If
            If NumTh >= 38 Then
                Th_P(38) = New System.Threading.Thread(AddressOf DoThread_38)
                Th_P(38).Start()
            End If
            ' As in the parent export, the rows are appended only after the finished counts reach
            ' the part's number of loci.
            actualLocus = 0
            Dim Count1 As Integer = 0
            Do While actualLocus < Loci_L2(Part) - Loci_L1(Part) + 1
                actualLocus = 0
                Count1 = Count1 + 1
                For h = 1 To NumTh
                    actualLocus = actualLocus + Deliverable_Th(h)
                Next
                If actualLocus > 0 And Count1 > 1000 Then
                    ProgressBar1.Value = actualLocus
                    Application.DoEvents()
                    Count1 = 0
                End If
            Loop
            Label1.Text = "Finishes Hapmap-file: writes rows of SNPs to the file"
            FileOpen(1, fileHapMap, OpenMode.Append)
            ProgressBar1.Maximum = NumLoci
            ProgressBar1.Minimum = 1
            ProgressBar1.Value = 1
            Count1 = 0
            For Locus = Loci_L1(Part) To Loci_L2(Part)
                PrintLine(1, lineSNP(Locus))
                Count1 = Count1 + 1
                If Count1 = 10 Then
                    ProgressBar1.Value = Locus
                    Application.DoEvents()
                    Count1 = 0
                End If

            Next
            FileClose(1)
            ' Releases this part's offspring genotypes and rows before the next part is read.
            Erase stGenotype
            Erase lineSNP
            m_total = My.Computer.Info.TotalPhysicalMemory / 1024 / 1024
            m_available = My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024
            ' Round the result to the nearest whole number.
            m_total = Math.Round(m_total, 0, MidpointRounding.AwayFromZero)
            m_available = Math.Round(m_available, 0, MidpointRounding.AwayFromZero)
            Label4.Text = m_total
            ProgressBar2.Maximum = m_total
            ProgressBar2.Minimum = 1
            ProgressBar2.Value = m_available
            Label1.Text = ""
            ProgressBar1.Value = 1
            Application.DoEvents()
        Next Part
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout.Show()
    End Sub

    Private Sub GWASToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GWASToolStripMenuItem.Click
        frmGWAS.Show()
    End Sub


    Private Sub AnalyseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnalyseToolStripMenuItem.Click

    End Sub
End Class
