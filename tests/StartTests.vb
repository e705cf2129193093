Imports SnpScan.Module1

''' <summary>Start, New Project, Save Project, About and End.</summary>
Public Class StartTests
    <Fact>
    Public Sub Start_disables_the_menus_that_need_data()
        ' Shared module state is cleared first, because earlier tests may have loaded a genome
        ' file or parents and the form reads these values when it opens.
        NameGenomeFile = "" : NumParents = 0
        Using f As New frmStart
            f.Show()
            Assert.False(f.GenerateToolStripMenuItem.Enabled)
            Assert.False(f.SimToolStripMenuItem.Enabled)
            Assert.False(f.AnalyseToolStripMenuItem.Enabled)
            Assert.False(f.SaveParentsAsHapmapfileToolStripMenuItem.Enabled)
            Assert.True(f.OpenProjectToolStripMenuItem.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub New_project_makes_the_main_folder_and_enables_chromosomes()
        ' The folder dialog is cancelled with the folder already chosen, then the name is typed.
        ProjectDir = NewFolder()
        Using f As New frmStart
            f.Show()
            ' The answers are queued before the click, because the dialogs open inside
            ' PerformClick.
            Answer(Nothing, "Demo")
            f.OpenInputDataToolStripMenuItem.PerformClick()
            Assert.Equal("Demo", ProjectName)
            Assert.True(Directory.Exists(ProjectDir & "/main"))
            ' The stored paths are joined with backslashes, so the expected strings must match
            ' them exactly.
            Assert.Equal(ProjectDir & "\main\Chromosome_allele_file.txt", NameGenomeFile)
            Assert.Equal(ProjectDir & "\main\LogFile.txt", logFile)
            Assert.True(f.ChromosomesAllelesToolStripMenuItem.Enabled)
            Assert.False(f.ParentsToolStripMenuItem.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Save_project_writes_the_log_that_ReadLog_reads_back()
        ProjectDir = NewFolder()
        logFile = ProjectDir & "\LogFile.txt"
        ProjectName = "P" : NumLoci = 40 : NumChrom = 2 : CrossOver = 1.5 : NamTrait = "yield"
        NumCausalLoci = 3 : Heritab = 40 : NumParents = 2 : NumGen = 4 : NumInd = 6
        ' Index 0 of each array is left as 0; the checks below read index 1 and 2 back from
        ' genValue and Phenotype.
        genValue_P = {0, 1.5, -2} : Phenotype_P = {0, 10.25, 8}
        Using f As New frmStart
            f.SaveProjectToolStripMenuItem.PerformClick()
            ' Values are wiped after saving, so the asserts below can only pass if ReadLog
            ' restores them from the file.
            NumLoci = 0 : NamTrait = "" : NumParents = 0 : NumInd = 0 : CrossOver = 0
            ' With a one-element Phenotype, the value at index 1 can only come from the read.
            Module1.Phenotype = {0.0}
            Answer(Nothing)
            ' ReadLog is private, so it is reached through CallPrivate.
            CallPrivate(f, "ReadLog")
        End Using
        Assert.Equal(40, NumLoci)
        Assert.Equal(1.5, CrossOver)
        Assert.Equal("yield", NamTrait)
        Assert.Equal(6, NumInd)
        Assert.Equal(2, NumParents)
        Assert.Equal(-2.0, genValue(2))
        Assert.Equal(10.25, Module1.Phenotype(1))
    End Sub

    <Fact>
    Public Sub About_shows_its_picture()
        Using f As New frmStart
            f.Show()
            f.AboutToolStripMenuItem.PerformClick()
            ' The default frmAbout instance is checked, since that is the one the menu item shows.
            Dim about = SnpScan.My.MyProject.Forms.frmAbout
            Assert.True(about.Visible)
            Assert.NotNull(about.PictureBox1.Image)
            ' Closing the form keeps the shared default instance from staying open into later
            ' tests.
            about.Close()
        End Using
    End Sub

    <Fact>
    Public Sub File_End_stops_the_program()
        ' The running program, clicked as a user would: File, then its last item, End.
        Application.DoEvents()
        Dim exe = GetType(frmStart).Assembly.Location
        ' The program runs as its own mono process, so that End stops that process and not the
        ' test runner.
        Using p = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False})
            Dim xdo = Function(a As String)
                          Dim x = Process.Start(New ProcessStartInfo("xdotool", a) With {.UseShellExecute = False, .RedirectStandardOutput = True})
                          Dim o = x.StandardOutput.ReadToEnd() : x.WaitForExit()
                          Return o.Trim()
                      End Function
            ' The search waits for a visible window titled exactly "Start" that belongs to this
            ' process, and takes the first id.
            Dim win = xdo("search --sync --onlyvisible --pid " & p.Id & " --name ^Start$").Split(CChar(vbLf))(0)
            Threading.Thread.Sleep(2000)
            xdo("windowactivate --sync " & win)
            ' Both click offsets are relative to the window, so they move if the menu's items or
            ' layout change.
            xdo("mousemove --window " & win & " 20 12 click 1")
            Threading.Thread.Sleep(1000)
            xdo("mousemove --window " & win & " 60 147 click 1")
            Dim ended = p.WaitForExit(15000)
            ' A program that has not ended within 15 seconds is killed so it does not outlive the
            ' test.
            If Not ended Then p.Kill()
            Assert.True(ended)
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub
End Class
