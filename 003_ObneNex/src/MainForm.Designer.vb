<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Clean up any resources being used.
	''' </summary>
	''' <param name="disposing">True if managed resources should be disposed; otherwise, false.</param>
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Required method for Designer support - do not modify
	''' the contents of this method with the code editor.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.MenuStrip = New System.Windows.Forms.MenuStrip()
		Me.NyttToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ÖppnaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.SparaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.SparaSomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.VäljSkrivareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.SkrivUtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.HjälpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.OmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.PbLogo = New System.Windows.Forms.PictureBox()
		Me.GroupBox4 = New System.Windows.Forms.GroupBox()
		Me.LbEx_Reductions = New System.Windows.Forms.Label()
		Me.Nud_RedEI = New System.Windows.Forms.NumericUpDown()
		Me.Label19 = New System.Windows.Forms.Label()
		Me.Nud_RedFy = New System.Windows.Forms.NumericUpDown()
		Me.Label22 = New System.Windows.Forms.Label()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.LbEx_PartSLS = New System.Windows.Forms.Label()
		Me.Nud_PartSLS = New System.Windows.Forms.NumericUpDown()
		Me.Label27 = New System.Windows.Forms.Label()
		Me.Label28 = New System.Windows.Forms.Label()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.Label18 = New System.Windows.Forms.Label()
		Me.Tb_Date = New System.Windows.Forms.TextBox()
		Me.Label17 = New System.Windows.Forms.Label()
		Me.Tb_Engineer = New System.Windows.Forms.TextBox()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.Tb_ProjName = New System.Windows.Forms.TextBox()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.LbEx_VerifyingLevel = New System.Windows.Forms.Label()
		Me.Cb_VerifyingLevel = New System.Windows.Forms.ComboBox()
		Me.Label24 = New System.Windows.Forms.Label()
		Me.Gb_ResultQuick = New System.Windows.Forms.GroupBox()
		Me.Chb_ShowGEO = New System.Windows.Forms.CheckBox()
		Me.Chb_ShowULS = New System.Windows.Forms.CheckBox()
		Me.Chb_ShowSLS = New System.Windows.Forms.CheckBox()
		Me.LbEx_Results = New System.Windows.Forms.Label()
		Me.Tb_Res0 = New System.Windows.Forms.TextBox()
		Me.Gb_Straightness = New System.Windows.Forms.GroupBox()
		Me.Lbl_LkDeflection = New System.Windows.Forms.Label()
		Me.Lbl_Lk = New System.Windows.Forms.Label()
		Me.LbEx_StraightnessCheck = New System.Windows.Forms.Label()
		Me.Nud_Splices = New System.Windows.Forms.NumericUpDown()
		Me.Cb_StaightnessCheck = New System.Windows.Forms.ComboBox()
		Me.Label16 = New System.Windows.Forms.Label()
		Me.Label20 = New System.Windows.Forms.Label()
		Me.Gb_Clay = New System.Windows.Forms.GroupBox()
		Me.LbEx_e18 = New System.Windows.Forms.Label()
		Me.Nud_e18 = New System.Windows.Forms.NumericUpDown()
		Me.Nud_Cum = New System.Windows.Forms.NumericUpDown()
		Me.Label21 = New System.Windows.Forms.Label()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Gb_Section = New System.Windows.Forms.GroupBox()
		Me.LbEx_ConFill = New System.Windows.Forms.Label()
		Me.LbEx_Corr = New System.Windows.Forms.Label()
		Me.Nud_CorrIn = New System.Windows.Forms.NumericUpDown()
		Me.Nud_CorrOut = New System.Windows.Forms.NumericUpDown()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Cb_ConcClass = New System.Windows.Forms.ComboBox()
		Me.Cb_PipeDim = New System.Windows.Forms.ComboBox()
		Me.Cb_ConcFill = New System.Windows.Forms.ComboBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Cb_Steel = New System.Windows.Forms.ComboBox()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.TabControl1 = New System.Windows.Forms.TabControl()
		Me.MenuStrip.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		CType(Me.PbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox4.SuspendLayout()
		CType(Me.Nud_RedEI, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Nud_RedFy, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox3.SuspendLayout()
		CType(Me.Nud_PartSLS, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.Gb_ResultQuick.SuspendLayout()
		Me.Gb_Straightness.SuspendLayout()
		CType(Me.Nud_Splices, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Gb_Clay.SuspendLayout()
		CType(Me.Nud_e18, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Nud_Cum, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Gb_Section.SuspendLayout()
		CType(Me.Nud_CorrIn, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Nud_CorrOut, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabControl1.SuspendLayout()
		Me.SuspendLayout()
		'
		'MenuStrip
		'
		Me.MenuStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NyttToolStripMenuItem, Me.ÖppnaToolStripMenuItem, Me.SparaToolStripMenuItem, Me.SparaSomToolStripMenuItem, Me.VäljSkrivareToolStripMenuItem, Me.SkrivUtToolStripMenuItem, Me.HjälpToolStripMenuItem, Me.OmToolStripMenuItem})
		Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
		Me.MenuStrip.Name = "MenuStrip"
		Me.MenuStrip.Padding = New System.Windows.Forms.Padding(12, 4, 0, 4)
		Me.MenuStrip.Size = New System.Drawing.Size(1572, 46)
		Me.MenuStrip.TabIndex = 3
		Me.MenuStrip.Text = "MenuStrip"
		'
		'NyttToolStripMenuItem
		'
		Me.NyttToolStripMenuItem.Name = "NyttToolStripMenuItem"
		Me.NyttToolStripMenuItem.Size = New System.Drawing.Size(171, 38)
		Me.NyttToolStripMenuItem.Text = "Ny beräkning"
		'
		'ÖppnaToolStripMenuItem
		'
		Me.ÖppnaToolStripMenuItem.Name = "ÖppnaToolStripMenuItem"
		Me.ÖppnaToolStripMenuItem.Size = New System.Drawing.Size(99, 38)
		Me.ÖppnaToolStripMenuItem.Text = "Öppna"
		'
		'SparaToolStripMenuItem
		'
		Me.SparaToolStripMenuItem.Name = "SparaToolStripMenuItem"
		Me.SparaToolStripMenuItem.Size = New System.Drawing.Size(86, 38)
		Me.SparaToolStripMenuItem.Text = "Spara"
		'
		'SparaSomToolStripMenuItem
		'
		Me.SparaSomToolStripMenuItem.Name = "SparaSomToolStripMenuItem"
		Me.SparaSomToolStripMenuItem.Size = New System.Drawing.Size(141, 38)
		Me.SparaSomToolStripMenuItem.Text = "Spara Som"
		'
		'VäljSkrivareToolStripMenuItem
		'
		Me.VäljSkrivareToolStripMenuItem.Name = "VäljSkrivareToolStripMenuItem"
		Me.VäljSkrivareToolStripMenuItem.Size = New System.Drawing.Size(155, 38)
		Me.VäljSkrivareToolStripMenuItem.Text = "Välj Skrivare"
		'
		'SkrivUtToolStripMenuItem
		'
		Me.SkrivUtToolStripMenuItem.Name = "SkrivUtToolStripMenuItem"
		Me.SkrivUtToolStripMenuItem.Size = New System.Drawing.Size(107, 38)
		Me.SkrivUtToolStripMenuItem.Text = "Skriv ut"
		'
		'HjälpToolStripMenuItem
		'
		Me.HjälpToolStripMenuItem.Name = "HjälpToolStripMenuItem"
		Me.HjälpToolStripMenuItem.Size = New System.Drawing.Size(107, 38)
		Me.HjälpToolStripMenuItem.Text = "Manual"
		'
		'OmToolStripMenuItem
		'
		Me.OmToolStripMenuItem.Name = "OmToolStripMenuItem"
		Me.OmToolStripMenuItem.Size = New System.Drawing.Size(66, 38)
		Me.OmToolStripMenuItem.Text = "Om"
		'
		'TabPage1
		'
		Me.TabPage1.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.TabPage1.Controls.Add(Me.PbLogo)
		Me.TabPage1.Controls.Add(Me.GroupBox4)
		Me.TabPage1.Controls.Add(Me.GroupBox3)
		Me.TabPage1.Controls.Add(Me.GroupBox2)
		Me.TabPage1.Controls.Add(Me.GroupBox1)
		Me.TabPage1.Controls.Add(Me.Gb_ResultQuick)
		Me.TabPage1.Controls.Add(Me.Gb_Straightness)
		Me.TabPage1.Controls.Add(Me.Gb_Clay)
		Me.TabPage1.Controls.Add(Me.Gb_Section)
		Me.TabPage1.Location = New System.Drawing.Point(8, 39)
		Me.TabPage1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.TabPage1.Size = New System.Drawing.Size(1530, 868)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "Utför beräkning"
		'
		'PbLogo
		'
		Me.PbLogo.Location = New System.Drawing.Point(32, 40)
		Me.PbLogo.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.PbLogo.Name = "PbLogo"
		Me.PbLogo.Size = New System.Drawing.Size(442, 102)
		Me.PbLogo.TabIndex = 36
		Me.PbLogo.TabStop = False
		'
		'GroupBox4
		'
		Me.GroupBox4.Controls.Add(Me.LbEx_Reductions)
		Me.GroupBox4.Controls.Add(Me.Nud_RedEI)
		Me.GroupBox4.Controls.Add(Me.Label19)
		Me.GroupBox4.Controls.Add(Me.Nud_RedFy)
		Me.GroupBox4.Controls.Add(Me.Label22)
		Me.GroupBox4.Location = New System.Drawing.Point(486, 579)
		Me.GroupBox4.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.GroupBox4.Size = New System.Drawing.Size(462, 142)
		Me.GroupBox4.TabIndex = 38
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "Materialreduktioner"
		'
		'LbEx_Reductions
		'
		Me.LbEx_Reductions.AutoSize = True
		Me.LbEx_Reductions.BackColor = System.Drawing.SystemColors.ButtonHighlight
		Me.LbEx_Reductions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LbEx_Reductions.Location = New System.Drawing.Point(420, 65)
		Me.LbEx_Reductions.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.LbEx_Reductions.Name = "LbEx_Reductions"
		Me.LbEx_Reductions.Size = New System.Drawing.Size(26, 27)
		Me.LbEx_Reductions.TabIndex = 34
		Me.LbEx_Reductions.Text = "?"
		'
		'Nud_RedEI
		'
		Me.Nud_RedEI.DecimalPlaces = 2
		Me.Nud_RedEI.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
		Me.Nud_RedEI.Location = New System.Drawing.Point(238, 87)
		Me.Nud_RedEI.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Nud_RedEI.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.Nud_RedEI.Name = "Nud_RedEI"
		Me.Nud_RedEI.Size = New System.Drawing.Size(108, 31)
		Me.Nud_RedEI.TabIndex = 33
		'
		'Label19
		'
		Me.Label19.AutoSize = True
		Me.Label19.Location = New System.Drawing.Point(18, 90)
		Me.Label19.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(101, 25)
		Me.Label19.TabIndex = 32
		Me.Label19.Text = "Böjstyhet"
		'
		'Nud_RedFy
		'
		Me.Nud_RedFy.DecimalPlaces = 2
		Me.Nud_RedFy.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
		Me.Nud_RedFy.Location = New System.Drawing.Point(238, 40)
		Me.Nud_RedFy.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Nud_RedFy.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.Nud_RedFy.Name = "Nud_RedFy"
		Me.Nud_RedFy.Size = New System.Drawing.Size(108, 31)
		Me.Nud_RedFy.TabIndex = 31
		'
		'Label22
		'
		Me.Label22.AutoSize = True
		Me.Label22.Location = New System.Drawing.Point(18, 44)
		Me.Label22.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(143, 25)
		Me.Label22.TabIndex = 2
		Me.Label22.Text = "Stål, flytgräns"
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.LbEx_PartSLS)
		Me.GroupBox3.Controls.Add(Me.Nud_PartSLS)
		Me.GroupBox3.Controls.Add(Me.Label27)
		Me.GroupBox3.Controls.Add(Me.Label28)
		Me.GroupBox3.Location = New System.Drawing.Point(486, 471)
		Me.GroupBox3.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.GroupBox3.Size = New System.Drawing.Size(462, 96)
		Me.GroupBox3.TabIndex = 34
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Lastpåverkan på jordrespons"
		'
		'LbEx_PartSLS
		'
		Me.LbEx_PartSLS.AutoSize = True
		Me.LbEx_PartSLS.BackColor = System.Drawing.SystemColors.ButtonHighlight
		Me.LbEx_PartSLS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LbEx_PartSLS.Location = New System.Drawing.Point(420, 44)
		Me.LbEx_PartSLS.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.LbEx_PartSLS.Name = "LbEx_PartSLS"
		Me.LbEx_PartSLS.Size = New System.Drawing.Size(26, 27)
		Me.LbEx_PartSLS.TabIndex = 33
		Me.LbEx_PartSLS.Text = "?"
		'
		'Nud_PartSLS
		'
		Me.Nud_PartSLS.Location = New System.Drawing.Point(238, 40)
		Me.Nud_PartSLS.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Nud_PartSLS.Name = "Nud_PartSLS"
		Me.Nud_PartSLS.Size = New System.Drawing.Size(108, 31)
		Me.Nud_PartSLS.TabIndex = 31
		'
		'Label27
		'
		Me.Label27.AutoSize = True
		Me.Label27.Location = New System.Drawing.Point(358, 44)
		Me.Label27.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label27.Name = "Label27"
		Me.Label27.Size = New System.Drawing.Size(31, 25)
		Me.Label27.TabIndex = 23
		Me.Label27.Text = "%"
		'
		'Label28
		'
		Me.Label28.AutoSize = True
		Me.Label28.Location = New System.Drawing.Point(18, 44)
		Me.Label28.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label28.Name = "Label28"
		Me.Label28.Size = New System.Drawing.Size(182, 25)
		Me.Label28.TabIndex = 2
		Me.Label28.Text = "Andel långtidslast"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.Label18)
		Me.GroupBox2.Controls.Add(Me.Tb_Date)
		Me.GroupBox2.Controls.Add(Me.Label17)
		Me.GroupBox2.Controls.Add(Me.Tb_Engineer)
		Me.GroupBox2.Controls.Add(Me.Label15)
		Me.GroupBox2.Controls.Add(Me.Tb_ProjName)
		Me.GroupBox2.Location = New System.Drawing.Point(12, 590)
		Me.GroupBox2.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.GroupBox2.Size = New System.Drawing.Size(462, 258)
		Me.GroupBox2.TabIndex = 35
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Information (visas i sidhuvid på utskrift)"
		'
		'Label18
		'
		Me.Label18.AutoSize = True
		Me.Label18.Location = New System.Drawing.Point(16, 195)
		Me.Label18.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(74, 25)
		Me.Label18.TabIndex = 5
		Me.Label18.Text = "Datum"
		'
		'Tb_Date
		'
		Me.Tb_Date.Location = New System.Drawing.Point(144, 189)
		Me.Tb_Date.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Tb_Date.Name = "Tb_Date"
		Me.Tb_Date.Size = New System.Drawing.Size(302, 31)
		Me.Tb_Date.TabIndex = 4
		'
		'Label17
		'
		Me.Label17.AutoSize = True
		Me.Label17.Location = New System.Drawing.Point(16, 122)
		Me.Label17.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(115, 25)
		Me.Label17.TabIndex = 3
		Me.Label17.Text = "Konstuktör"
		'
		'Tb_Engineer
		'
		Me.Tb_Engineer.Location = New System.Drawing.Point(144, 117)
		Me.Tb_Engineer.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Tb_Engineer.Name = "Tb_Engineer"
		Me.Tb_Engineer.Size = New System.Drawing.Size(302, 31)
		Me.Tb_Engineer.TabIndex = 2
		'
		'Label15
		'
		Me.Label15.AutoSize = True
		Me.Label15.Location = New System.Drawing.Point(14, 59)
		Me.Label15.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(79, 25)
		Me.Label15.TabIndex = 1
		Me.Label15.Text = "Projekt"
		'
		'Tb_ProjName
		'
		Me.Tb_ProjName.Location = New System.Drawing.Point(144, 53)
		Me.Tb_ProjName.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Tb_ProjName.Name = "Tb_ProjName"
		Me.Tb_ProjName.Size = New System.Drawing.Size(302, 31)
		Me.Tb_ProjName.TabIndex = 0
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.LbEx_VerifyingLevel)
		Me.GroupBox1.Controls.Add(Me.Cb_VerifyingLevel)
		Me.GroupBox1.Controls.Add(Me.Label24)
		Me.GroupBox1.Location = New System.Drawing.Point(486, 729)
		Me.GroupBox1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.GroupBox1.Size = New System.Drawing.Size(462, 117)
		Me.GroupBox1.TabIndex = 34
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Indata för bedömd geoteknisk bärförmåga"
		'
		'LbEx_VerifyingLevel
		'
		Me.LbEx_VerifyingLevel.AutoSize = True
		Me.LbEx_VerifyingLevel.BackColor = System.Drawing.SystemColors.ButtonHighlight
		Me.LbEx_VerifyingLevel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LbEx_VerifyingLevel.Location = New System.Drawing.Point(420, 52)
		Me.LbEx_VerifyingLevel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.LbEx_VerifyingLevel.Name = "LbEx_VerifyingLevel"
		Me.LbEx_VerifyingLevel.Size = New System.Drawing.Size(26, 27)
		Me.LbEx_VerifyingLevel.TabIndex = 27
		Me.LbEx_VerifyingLevel.Text = "?"
		'
		'Cb_VerifyingLevel
		'
		Me.Cb_VerifyingLevel.Location = New System.Drawing.Point(306, 46)
		Me.Cb_VerifyingLevel.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Cb_VerifyingLevel.Name = "Cb_VerifyingLevel"
		Me.Cb_VerifyingLevel.Size = New System.Drawing.Size(68, 33)
		Me.Cb_VerifyingLevel.TabIndex = 25
		'
		'Label24
		'
		Me.Label24.AutoSize = True
		Me.Label24.Location = New System.Drawing.Point(18, 52)
		Me.Label24.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label24.Name = "Label24"
		Me.Label24.Size = New System.Drawing.Size(265, 25)
		Me.Label24.TabIndex = 2
		Me.Label24.Text = "Verifieringsnivå (PKR 106)"
		'
		'Gb_ResultQuick
		'
		Me.Gb_ResultQuick.Controls.Add(Me.Chb_ShowGEO)
		Me.Gb_ResultQuick.Controls.Add(Me.Chb_ShowULS)
		Me.Gb_ResultQuick.Controls.Add(Me.Chb_ShowSLS)
		Me.Gb_ResultQuick.Controls.Add(Me.LbEx_Results)
		Me.Gb_ResultQuick.Controls.Add(Me.Tb_Res0)
		Me.Gb_ResultQuick.Location = New System.Drawing.Point(960, 490)
		Me.Gb_ResultQuick.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Gb_ResultQuick.Name = "Gb_ResultQuick"
		Me.Gb_ResultQuick.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Gb_ResultQuick.Size = New System.Drawing.Size(558, 356)
		Me.Gb_ResultQuick.TabIndex = 34
		Me.Gb_ResultQuick.TabStop = False
		Me.Gb_ResultQuick.Text = "Resultat"
		'
		'Chb_ShowGEO
		'
		Me.Chb_ShowGEO.AutoSize = True
		Me.Chb_ShowGEO.Location = New System.Drawing.Point(328, 42)
		Me.Chb_ShowGEO.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Chb_ShowGEO.Name = "Chb_ShowGEO"
		Me.Chb_ShowGEO.Size = New System.Drawing.Size(192, 29)
		Me.Chb_ShowGEO.TabIndex = 41
		Me.Chb_ShowGEO.Text = "Visa GEO(max)"
		Me.Chb_ShowGEO.UseVisualStyleBackColor = True
		'
		'Chb_ShowULS
		'
		Me.Chb_ShowULS.AutoSize = True
		Me.Chb_ShowULS.Location = New System.Drawing.Point(26, 40)
		Me.Chb_ShowULS.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Chb_ShowULS.Name = "Chb_ShowULS"
		Me.Chb_ShowULS.Size = New System.Drawing.Size(133, 29)
		Me.Chb_ShowULS.TabIndex = 39
		Me.Chb_ShowULS.Text = "Visa ULS"
		Me.Chb_ShowULS.UseVisualStyleBackColor = True
		'
		'Chb_ShowSLS
		'
		Me.Chb_ShowSLS.AutoSize = True
		Me.Chb_ShowSLS.Location = New System.Drawing.Point(178, 40)
		Me.Chb_ShowSLS.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Chb_ShowSLS.Name = "Chb_ShowSLS"
		Me.Chb_ShowSLS.Size = New System.Drawing.Size(132, 29)
		Me.Chb_ShowSLS.TabIndex = 40
		Me.Chb_ShowSLS.Text = "Visa SLS"
		Me.Chb_ShowSLS.UseVisualStyleBackColor = True
		'
		'LbEx_Results
		'
		Me.LbEx_Results.AutoSize = True
		Me.LbEx_Results.BackColor = System.Drawing.SystemColors.ButtonHighlight
		Me.LbEx_Results.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LbEx_Results.Location = New System.Drawing.Point(516, 100)
		Me.LbEx_Results.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.LbEx_Results.Name = "LbEx_Results"
		Me.LbEx_Results.Size = New System.Drawing.Size(26, 27)
		Me.LbEx_Results.TabIndex = 35
		Me.LbEx_Results.Text = "?"
		'
		'Tb_Res0
		'
		Me.Tb_Res0.Location = New System.Drawing.Point(14, 100)
		Me.Tb_Res0.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Tb_Res0.Multiline = True
		Me.Tb_Res0.Name = "Tb_Res0"
		Me.Tb_Res0.Size = New System.Drawing.Size(486, 229)
		Me.Tb_Res0.TabIndex = 0
		'
		'Gb_Straightness
		'
		Me.Gb_Straightness.Controls.Add(Me.Lbl_LkDeflection)
		Me.Gb_Straightness.Controls.Add(Me.Lbl_Lk)
		Me.Gb_Straightness.Controls.Add(Me.LbEx_StraightnessCheck)
		Me.Gb_Straightness.Controls.Add(Me.Nud_Splices)
		Me.Gb_Straightness.Controls.Add(Me.Cb_StaightnessCheck)
		Me.Gb_Straightness.Controls.Add(Me.Label16)
		Me.Gb_Straightness.Controls.Add(Me.Label20)
		Me.Gb_Straightness.Location = New System.Drawing.Point(486, 19)
		Me.Gb_Straightness.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Gb_Straightness.Name = "Gb_Straightness"
		Me.Gb_Straightness.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Gb_Straightness.Size = New System.Drawing.Size(462, 277)
		Me.Gb_Straightness.TabIndex = 35
		Me.Gb_Straightness.TabStop = False
		Me.Gb_Straightness.Text = "Indata för påles initialkrokighet"
		'
		'Lbl_LkDeflection
		'
		Me.Lbl_LkDeflection.AutoSize = True
		Me.Lbl_LkDeflection.Location = New System.Drawing.Point(18, 204)
		Me.Lbl_LkDeflection.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Lbl_LkDeflection.Name = "Lbl_LkDeflection"
		Me.Lbl_LkDeflection.Size = New System.Drawing.Size(160, 25)
		Me.Lbl_LkDeflection.TabIndex = 35
		Me.Lbl_LkDeflection.Text = "LblLkDeflection"
		'
		'Lbl_Lk
		'
		Me.Lbl_Lk.AutoSize = True
		Me.Lbl_Lk.Location = New System.Drawing.Point(22, 158)
		Me.Lbl_Lk.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Lbl_Lk.Name = "Lbl_Lk"
		Me.Lbl_Lk.Size = New System.Drawing.Size(76, 25)
		Me.Lbl_Lk.TabIndex = 34
		Me.Lbl_Lk.Text = "Lbl_Lk"
		'
		'LbEx_StraightnessCheck
		'
		Me.LbEx_StraightnessCheck.AutoSize = True
		Me.LbEx_StraightnessCheck.BackColor = System.Drawing.SystemColors.ButtonHighlight
		Me.LbEx_StraightnessCheck.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LbEx_StraightnessCheck.Location = New System.Drawing.Point(414, 75)
		Me.LbEx_StraightnessCheck.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.LbEx_StraightnessCheck.Name = "LbEx_StraightnessCheck"
		Me.LbEx_StraightnessCheck.Size = New System.Drawing.Size(26, 27)
		Me.LbEx_StraightnessCheck.TabIndex = 33
		Me.LbEx_StraightnessCheck.Text = "?"
		'
		'Nud_Splices
		'
		Me.Nud_Splices.Location = New System.Drawing.Point(270, 94)
		Me.Nud_Splices.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Nud_Splices.Name = "Nud_Splices"
		Me.Nud_Splices.Size = New System.Drawing.Size(100, 31)
		Me.Nud_Splices.TabIndex = 25
		'
		'Cb_StaightnessCheck
		'
		Me.Cb_StaightnessCheck.Location = New System.Drawing.Point(270, 38)
		Me.Cb_StaightnessCheck.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Cb_StaightnessCheck.Name = "Cb_StaightnessCheck"
		Me.Cb_StaightnessCheck.Size = New System.Drawing.Size(96, 33)
		Me.Cb_StaightnessCheck.TabIndex = 25
		'
		'Label16
		'
		Me.Label16.AutoSize = True
		Me.Label16.Location = New System.Drawing.Point(18, 44)
		Me.Label16.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(203, 25)
		Me.Label16.TabIndex = 24
		Me.Label16.Text = "Rakhetskontrolleras"
		'
		'Label20
		'
		Me.Label20.AutoSize = True
		Me.Label20.Location = New System.Drawing.Point(18, 98)
		Me.Label20.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(239, 25)
		Me.Label20.TabIndex = 2
		Me.Label20.Text = "Skarvar per knäcklängd"
		'
		'Gb_Clay
		'
		Me.Gb_Clay.Controls.Add(Me.LbEx_e18)
		Me.Gb_Clay.Controls.Add(Me.Nud_e18)
		Me.Gb_Clay.Controls.Add(Me.Nud_Cum)
		Me.Gb_Clay.Controls.Add(Me.Label21)
		Me.Gb_Clay.Controls.Add(Me.Label12)
		Me.Gb_Clay.Controls.Add(Me.Label10)
		Me.Gb_Clay.Controls.Add(Me.Label11)
		Me.Gb_Clay.Controls.Add(Me.Label3)
		Me.Gb_Clay.Location = New System.Drawing.Point(486, 308)
		Me.Gb_Clay.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Gb_Clay.Name = "Gb_Clay"
		Me.Gb_Clay.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Gb_Clay.Size = New System.Drawing.Size(462, 152)
		Me.Gb_Clay.TabIndex = 33
		Me.Gb_Clay.TabStop = False
		Me.Gb_Clay.Text = "Indata för lerans egenskaper"
		'
		'LbEx_e18
		'
		Me.LbEx_e18.AutoSize = True
		Me.LbEx_e18.BackColor = System.Drawing.SystemColors.ButtonHighlight
		Me.LbEx_e18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LbEx_e18.Location = New System.Drawing.Point(420, 69)
		Me.LbEx_e18.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.LbEx_e18.Name = "LbEx_e18"
		Me.LbEx_e18.Size = New System.Drawing.Size(26, 27)
		Me.LbEx_e18.TabIndex = 28
		Me.LbEx_e18.Text = "?"
		'
		'Nud_e18
		'
		Me.Nud_e18.DecimalPlaces = 2
		Me.Nud_e18.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
		Me.Nud_e18.Location = New System.Drawing.Point(238, 90)
		Me.Nud_e18.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Nud_e18.Name = "Nud_e18"
		Me.Nud_e18.Size = New System.Drawing.Size(108, 31)
		Me.Nud_e18.TabIndex = 32
		'
		'Nud_Cum
		'
		Me.Nud_Cum.DecimalPlaces = 1
		Me.Nud_Cum.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
		Me.Nud_Cum.Location = New System.Drawing.Point(238, 40)
		Me.Nud_Cum.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Nud_Cum.Name = "Nud_Cum"
		Me.Nud_Cum.Size = New System.Drawing.Size(108, 31)
		Me.Nud_Cum.TabIndex = 31
		'
		'Label21
		'
		Me.Label21.AutoSize = True
		Me.Label21.Location = New System.Drawing.Point(42, 56)
		Me.Label21.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(47, 25)
		Me.Label21.TabIndex = 30
		Me.Label21.Text = "u,m"
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.Location = New System.Drawing.Point(42, 115)
		Me.Label12.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(43, 25)
		Me.Label12.TabIndex = 29
		Me.Label12.Text = "1-8"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.Font = New System.Drawing.Font("GreekC", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.Location = New System.Drawing.Point(14, 88)
		Me.Label10.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(37, 37)
		Me.Label10.TabIndex = 28
		Me.Label10.Text = "h"
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.Location = New System.Drawing.Point(358, 44)
		Me.Label11.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(49, 25)
		Me.Label11.TabIndex = 23
		Me.Label11.Text = "kPa"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(18, 44)
		Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(23, 25)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "c"
		'
		'Gb_Section
		'
		Me.Gb_Section.Controls.Add(Me.LbEx_ConFill)
		Me.Gb_Section.Controls.Add(Me.LbEx_Corr)
		Me.Gb_Section.Controls.Add(Me.Nud_CorrIn)
		Me.Gb_Section.Controls.Add(Me.Nud_CorrOut)
		Me.Gb_Section.Controls.Add(Me.Label1)
		Me.Gb_Section.Controls.Add(Me.Cb_ConcClass)
		Me.Gb_Section.Controls.Add(Me.Cb_PipeDim)
		Me.Gb_Section.Controls.Add(Me.Cb_ConcFill)
		Me.Gb_Section.Controls.Add(Me.Label4)
		Me.Gb_Section.Controls.Add(Me.Label9)
		Me.Gb_Section.Controls.Add(Me.Label8)
		Me.Gb_Section.Controls.Add(Me.Label6)
		Me.Gb_Section.Controls.Add(Me.Cb_Steel)
		Me.Gb_Section.Controls.Add(Me.Label7)
		Me.Gb_Section.Controls.Add(Me.Label5)
		Me.Gb_Section.Controls.Add(Me.Label2)
		Me.Gb_Section.Location = New System.Drawing.Point(12, 159)
		Me.Gb_Section.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Gb_Section.Name = "Gb_Section"
		Me.Gb_Section.Padding = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Gb_Section.Size = New System.Drawing.Size(462, 408)
		Me.Gb_Section.TabIndex = 32
		Me.Gb_Section.TabStop = False
		Me.Gb_Section.Text = "Indata för tvärsnitt"
		'
		'LbEx_ConFill
		'
		Me.LbEx_ConFill.AutoSize = True
		Me.LbEx_ConFill.BackColor = System.Drawing.SystemColors.ButtonHighlight
		Me.LbEx_ConFill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LbEx_ConFill.Location = New System.Drawing.Point(420, 173)
		Me.LbEx_ConFill.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.LbEx_ConFill.Name = "LbEx_ConFill"
		Me.LbEx_ConFill.Size = New System.Drawing.Size(26, 27)
		Me.LbEx_ConFill.TabIndex = 34
		Me.LbEx_ConFill.Text = "?"
		'
		'LbEx_Corr
		'
		Me.LbEx_Corr.AutoSize = True
		Me.LbEx_Corr.BackColor = System.Drawing.SystemColors.ButtonHighlight
		Me.LbEx_Corr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LbEx_Corr.Location = New System.Drawing.Point(420, 318)
		Me.LbEx_Corr.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.LbEx_Corr.Name = "LbEx_Corr"
		Me.LbEx_Corr.Size = New System.Drawing.Size(26, 27)
		Me.LbEx_Corr.TabIndex = 25
		Me.LbEx_Corr.Text = "?"
		'
		'Nud_CorrIn
		'
		Me.Nud_CorrIn.DecimalPlaces = 1
		Me.Nud_CorrIn.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
		Me.Nud_CorrIn.Location = New System.Drawing.Point(222, 342)
		Me.Nud_CorrIn.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Nud_CorrIn.Name = "Nud_CorrIn"
		Me.Nud_CorrIn.Size = New System.Drawing.Size(132, 31)
		Me.Nud_CorrIn.TabIndex = 24
		'
		'Nud_CorrOut
		'
		Me.Nud_CorrOut.DecimalPlaces = 1
		Me.Nud_CorrOut.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
		Me.Nud_CorrOut.Location = New System.Drawing.Point(222, 283)
		Me.Nud_CorrOut.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Nud_CorrOut.Name = "Nud_CorrOut"
		Me.Nud_CorrOut.Size = New System.Drawing.Size(132, 31)
		Me.Nud_CorrOut.TabIndex = 23
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(16, 47)
		Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(144, 25)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Rördimension"
		'
		'Cb_ConcClass
		'
		Me.Cb_ConcClass.Location = New System.Drawing.Point(222, 225)
		Me.Cb_ConcClass.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Cb_ConcClass.Name = "Cb_ConcClass"
		Me.Cb_ConcClass.Size = New System.Drawing.Size(152, 33)
		Me.Cb_ConcClass.TabIndex = 22
		'
		'Cb_PipeDim
		'
		Me.Cb_PipeDim.Location = New System.Drawing.Point(222, 41)
		Me.Cb_PipeDim.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Cb_PipeDim.Name = "Cb_PipeDim"
		Me.Cb_PipeDim.Size = New System.Drawing.Size(152, 33)
		Me.Cb_PipeDim.TabIndex = 1
		'
		'Cb_ConcFill
		'
		Me.Cb_ConcFill.Location = New System.Drawing.Point(222, 166)
		Me.Cb_ConcFill.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Cb_ConcFill.Name = "Cb_ConcFill"
		Me.Cb_ConcFill.Size = New System.Drawing.Size(152, 33)
		Me.Cb_ConcFill.TabIndex = 21
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(16, 288)
		Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(171, 25)
		Me.Label4.TabIndex = 8
		Me.Label4.Text = "Korrosion Utsida"
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.Location = New System.Drawing.Point(16, 233)
		Me.Label9.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(142, 25)
		Me.Label9.TabIndex = 20
		Me.Label9.Text = "Betongkvalité"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.Location = New System.Drawing.Point(16, 172)
		Me.Label8.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(176, 25)
		Me.Label8.TabIndex = 17
		Me.Label8.Text = "Fylls med betong"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(366, 288)
		Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(46, 25)
		Me.Label6.TabIndex = 11
		Me.Label6.Text = "mm"
		'
		'Cb_Steel
		'
		Me.Cb_Steel.Location = New System.Drawing.Point(222, 102)
		Me.Cb_Steel.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Cb_Steel.Name = "Cb_Steel"
		Me.Cb_Steel.Size = New System.Drawing.Size(152, 33)
		Me.Cb_Steel.TabIndex = 16
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(16, 346)
		Me.Label7.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(167, 25)
		Me.Label7.TabIndex = 12
		Me.Label7.Text = "Korrosion Insida"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(16, 108)
		Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(125, 25)
		Me.Label5.TabIndex = 15
		Me.Label5.Text = "Stålmaterial"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(366, 346)
		Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(46, 25)
		Me.Label2.TabIndex = 14
		Me.Label2.Text = "mm"
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage1)
		Me.TabControl1.Location = New System.Drawing.Point(14, 52)
		Me.TabControl1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(1546, 915)
		Me.TabControl1.TabIndex = 31
		'
		'MainForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1572, 981)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.MenuStrip)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MainMenuStrip = Me.MenuStrip
		Me.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
		Me.Name = "MainForm"
		Me.Text = "Dorratec Steel Stålrörspålar - Bärförmåga för pålar i lera"
		Me.MenuStrip.ResumeLayout(False)
		Me.MenuStrip.PerformLayout()
		Me.TabPage1.ResumeLayout(False)
		CType(Me.PbLogo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox4.PerformLayout()
		CType(Me.Nud_RedEI, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Nud_RedFy, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		CType(Me.Nud_PartSLS, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.Gb_ResultQuick.ResumeLayout(False)
		Me.Gb_ResultQuick.PerformLayout()
		Me.Gb_Straightness.ResumeLayout(False)
		Me.Gb_Straightness.PerformLayout()
		CType(Me.Nud_Splices, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Gb_Clay.ResumeLayout(False)
		Me.Gb_Clay.PerformLayout()
		CType(Me.Nud_e18, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Nud_Cum, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Gb_Section.ResumeLayout(False)
		Me.Gb_Section.PerformLayout()
		CType(Me.Nud_CorrIn, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Nud_CorrOut, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabControl1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Friend WithEvents MenuStrip As MenuStrip
	Friend WithEvents NyttToolStripMenuItem As ToolStripMenuItem
	Friend WithEvents ÖppnaToolStripMenuItem As ToolStripMenuItem
	Friend WithEvents SparaToolStripMenuItem As ToolStripMenuItem
	Friend WithEvents SkrivUtToolStripMenuItem As ToolStripMenuItem
	Friend WithEvents HjälpToolStripMenuItem As ToolStripMenuItem
	Friend WithEvents OmToolStripMenuItem As ToolStripMenuItem
	Friend WithEvents TabPage1 As TabPage
	Friend WithEvents Gb_Straightness As GroupBox
	Friend WithEvents Nud_Splices As NumericUpDown
	Friend WithEvents Cb_StaightnessCheck As ComboBox
	Friend WithEvents Label16 As Label
	Friend WithEvents Label20 As Label
	Friend WithEvents Gb_Clay As GroupBox
	Friend WithEvents Label21 As Label
	Friend WithEvents Label12 As Label
	Friend WithEvents Label10 As Label
	Friend WithEvents Label11 As Label
	Friend WithEvents Label3 As Label
	Friend WithEvents Gb_Section As GroupBox
	Friend WithEvents Nud_CorrIn As NumericUpDown
	Friend WithEvents Nud_CorrOut As NumericUpDown
	Friend WithEvents Label1 As Label
	Friend WithEvents Cb_ConcClass As ComboBox
	Friend WithEvents Cb_PipeDim As ComboBox
	Friend WithEvents Cb_ConcFill As ComboBox
	Friend WithEvents Label4 As Label
	Friend WithEvents Label9 As Label
	Friend WithEvents Label8 As Label
	Friend WithEvents Label6 As Label
	Friend WithEvents Cb_Steel As ComboBox
	Friend WithEvents Label7 As Label
	Friend WithEvents Label5 As Label
	Friend WithEvents Label2 As Label
	Friend WithEvents TabControl1 As TabControl
	Friend WithEvents Gb_ResultQuick As GroupBox
	Friend WithEvents GroupBox1 As GroupBox
	Friend WithEvents Cb_VerifyingLevel As ComboBox
	Friend WithEvents Label24 As Label
	Friend WithEvents Nud_e18 As NumericUpDown
	Friend WithEvents Nud_Cum As NumericUpDown
	Friend WithEvents SparaSomToolStripMenuItem As ToolStripMenuItem
	Friend WithEvents VäljSkrivareToolStripMenuItem As ToolStripMenuItem
	Friend WithEvents PbLogo As PictureBox
	Friend WithEvents GroupBox2 As GroupBox
	Friend WithEvents Label18 As Label
	Friend WithEvents Tb_Date As TextBox
	Friend WithEvents Label17 As Label
	Friend WithEvents Tb_Engineer As TextBox
	Friend WithEvents Label15 As Label
	Friend WithEvents Tb_ProjName As TextBox
	Friend WithEvents GroupBox3 As GroupBox
	Friend WithEvents Nud_PartSLS As NumericUpDown
	Friend WithEvents Label27 As Label
	Friend WithEvents Label28 As Label
	Friend WithEvents GroupBox4 As GroupBox
	Friend WithEvents Nud_RedEI As NumericUpDown
	Friend WithEvents Label19 As Label
	Friend WithEvents Nud_RedFy As NumericUpDown
	Friend WithEvents Label22 As Label
	Friend WithEvents Tb_Res0 As TextBox
	Friend WithEvents Chb_ShowSLS As CheckBox
	Friend WithEvents Chb_ShowULS As CheckBox
	Friend WithEvents Chb_ShowGEO As CheckBox
	Friend WithEvents LbEx_VerifyingLevel As Label
	Friend WithEvents LbEx_StraightnessCheck As Label
	Friend WithEvents LbEx_e18 As Label
	Friend WithEvents LbEx_ConFill As Label
	Friend WithEvents LbEx_Corr As Label
	Friend WithEvents LbEx_Reductions As Label
	Friend WithEvents LbEx_PartSLS As Label
	Friend WithEvents LbEx_Results As Label
	Friend WithEvents Lbl_Lk As Label
	Friend WithEvents Lbl_LkDeflection As Label

End Class
