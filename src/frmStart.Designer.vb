<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStart
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labNameProg = New System.Windows.Forms.Label()
        Me.lblDateChanged = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenInputDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveParentsAsHapmapfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveOffspringAsHapmapfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenerateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChromosomesAllelesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneticArchitectureOfTraitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OffspringToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SimToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnalyseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GWASToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'labNameProg
        '
        Me.labNameProg.AutoSize = True
        Me.labNameProg.Font = New System.Drawing.Font("Microsoft Sans Serif", 60.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labNameProg.Location = New System.Drawing.Point(60, 57)
        Me.labNameProg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labNameProg.Name = "labNameProg"
        Me.labNameProg.Size = New System.Drawing.Size(473, 113)
        Me.labNameProg.TabIndex = 0
        Me.labNameProg.Text = "SNPscan"
        '
        'lblDateChanged
        '
        Me.lblDateChanged.AutoSize = True
        Me.lblDateChanged.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateChanged.ForeColor = System.Drawing.Color.Red
        Me.lblDateChanged.Location = New System.Drawing.Point(77, 434)
        Me.lblDateChanged.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDateChanged.Name = "lblDateChanged"
        Me.lblDateChanged.Size = New System.Drawing.Size(226, 20)
        Me.lblDateChanged.TabIndex = 1
        Me.lblDateChanged.Text = "Last changed: 24/02/2023"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.GenerateToolStripMenuItem, Me.SimToolStripMenuItem, Me.AnalyseToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(5, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(783, 28)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenInputDataToolStripMenuItem, Me.OpenProjectToolStripMenuItem, Me.SaveProjectToolStripMenuItem, Me.SaveParentsAsHapmapfileToolStripMenuItem, Me.SaveOffspringAsHapmapfileToolStripMenuItem, Me.EndToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(46, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenInputDataToolStripMenuItem
        '
        Me.OpenInputDataToolStripMenuItem.Name = "OpenInputDataToolStripMenuItem"
        Me.OpenInputDataToolStripMenuItem.Size = New System.Drawing.Size(294, 26)
        Me.OpenInputDataToolStripMenuItem.Text = "New Project"
        '
        'OpenProjectToolStripMenuItem
        '
        Me.OpenProjectToolStripMenuItem.Name = "OpenProjectToolStripMenuItem"
        Me.OpenProjectToolStripMenuItem.Size = New System.Drawing.Size(294, 26)
        Me.OpenProjectToolStripMenuItem.Text = "Open Project"
        '
        'SaveProjectToolStripMenuItem
        '
        Me.SaveProjectToolStripMenuItem.Name = "SaveProjectToolStripMenuItem"
        Me.SaveProjectToolStripMenuItem.Size = New System.Drawing.Size(294, 26)
        Me.SaveProjectToolStripMenuItem.Text = "Save Project"
        '
        'SaveParentsAsHapmapfileToolStripMenuItem
        '
        Me.SaveParentsAsHapmapfileToolStripMenuItem.Name = "SaveParentsAsHapmapfileToolStripMenuItem"
        Me.SaveParentsAsHapmapfileToolStripMenuItem.Size = New System.Drawing.Size(294, 26)
        Me.SaveParentsAsHapmapfileToolStripMenuItem.Text = "Save parents as Hapmap-file"
        '
        'SaveOffspringAsHapmapfileToolStripMenuItem
        '
        Me.SaveOffspringAsHapmapfileToolStripMenuItem.Name = "SaveOffspringAsHapmapfileToolStripMenuItem"
        Me.SaveOffspringAsHapmapfileToolStripMenuItem.Size = New System.Drawing.Size(294, 26)
        Me.SaveOffspringAsHapmapfileToolStripMenuItem.Text = "Save offspring as Hapmap-file"
        '
        'EndToolStripMenuItem
        '
        Me.EndToolStripMenuItem.Name = "EndToolStripMenuItem"
        Me.EndToolStripMenuItem.Size = New System.Drawing.Size(294, 26)
        Me.EndToolStripMenuItem.Text = "End"
        '
        'GenerateToolStripMenuItem
        '
        Me.GenerateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChromosomesAllelesToolStripMenuItem, Me.GeneticArchitectureOfTraitToolStripMenuItem, Me.ParentsToolStripMenuItem, Me.OffspringToolStripMenuItem})
        Me.GenerateToolStripMenuItem.Name = "GenerateToolStripMenuItem"
        Me.GenerateToolStripMenuItem.Size = New System.Drawing.Size(119, 24)
        Me.GenerateToolStripMenuItem.Text = "Generate Data"
        '
        'ChromosomesAllelesToolStripMenuItem
        '
        Me.ChromosomesAllelesToolStripMenuItem.Name = "ChromosomesAllelesToolStripMenuItem"
        Me.ChromosomesAllelesToolStripMenuItem.Size = New System.Drawing.Size(277, 26)
        Me.ChromosomesAllelesToolStripMenuItem.Text = "Chromosomes + Alleles"
        '
        'GeneticArchitectureOfTraitToolStripMenuItem
        '
        Me.GeneticArchitectureOfTraitToolStripMenuItem.Name = "GeneticArchitectureOfTraitToolStripMenuItem"
        Me.GeneticArchitectureOfTraitToolStripMenuItem.Size = New System.Drawing.Size(277, 26)
        Me.GeneticArchitectureOfTraitToolStripMenuItem.Text = "Genetic Architecture of Trait"
        '
        'ParentsToolStripMenuItem
        '
        Me.ParentsToolStripMenuItem.Name = "ParentsToolStripMenuItem"
        Me.ParentsToolStripMenuItem.Size = New System.Drawing.Size(277, 26)
        Me.ParentsToolStripMenuItem.Text = "Parents"
        '
        'OffspringToolStripMenuItem
        '
        Me.OffspringToolStripMenuItem.Name = "OffspringToolStripMenuItem"
        Me.OffspringToolStripMenuItem.Size = New System.Drawing.Size(277, 26)
        Me.OffspringToolStripMenuItem.Text = "Offspring"
        '
        'SimToolStripMenuItem
        '
        Me.SimToolStripMenuItem.Name = "SimToolStripMenuItem"
        Me.SimToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.SimToolStripMenuItem.Text = "Forward Simulation"
        '
        'AnalyseToolStripMenuItem
        '
        Me.AnalyseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GWASToolStripMenuItem})
        Me.AnalyseToolStripMenuItem.Name = "AnalyseToolStripMenuItem"
        Me.AnalyseToolStripMenuItem.Size = New System.Drawing.Size(74, 24)
        Me.AnalyseToolStripMenuItem.Text = "Analyse"
        '
        'GWASToolStripMenuItem
        '
        Me.GWASToolStripMenuItem.Name = "GWASToolStripMenuItem"
        Me.GWASToolStripMenuItem.Size = New System.Drawing.Size(133, 26)
        Me.GWASToolStripMenuItem.Text = "GWAS"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(64, 24)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(84, 249)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(4)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(432, 28)
        Me.ProgressBar1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(80, 207)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Process"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(85, 297)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(145, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Total RAM (MB)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(85, 338)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(179, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Available RAM (MB)"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(289, 331)
        Me.ProgressBar2.Margin = New System.Windows.Forms.Padding(4)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(227, 28)
        Me.ProgressBar2.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(285, 297)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 20)
        Me.Label4.TabIndex = 9
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(656, 396)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(91, 58)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Test"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(539, 105)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 54)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "1.0"
        '
        'frmStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(783, 490)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblDateChanged)
        Me.Controls.Add(Me.labNameProg)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmStart"
        Me.Text = "Start"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents labNameProg As Label
    Friend WithEvents lblDateChanged As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GenerateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SimToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenInputDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EndToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents OpenProjectToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ChromosomesAllelesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ParentsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OffspringToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents ProgressBar2 As ProgressBar
    Friend WithEvents Label4 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents GeneticArchitectureOfTraitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveParentsAsHapmapfileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveOffspringAsHapmapfileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AnalyseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GWASToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveProjectToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label5 As Label
End Class
