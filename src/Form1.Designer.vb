Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WriteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LinkHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox_Volume = New System.Windows.Forms.GroupBox()
        Me.Button_Vol_M = New System.Windows.Forms.Button()
        Me.Button_Vol_P = New System.Windows.Forms.Button()
        Me.Button_Mute = New System.Windows.Forms.Button()
        Me.Label_dB_r = New System.Windows.Forms.Label()
        Me.Label_dB_l = New System.Windows.Forms.Label()
        Me.LAB_Vol_R_Value = New System.Windows.Forms.Label()
        Me.LAB_Vol_L_Value = New System.Windows.Forms.Label()
        Me.Label_R = New System.Windows.Forms.Label()
        Me.Label_L = New System.Windows.Forms.Label()
        Me.TrackBar_VolumeL = New System.Windows.Forms.TrackBar()
        Me.TrackBar_VolumeR = New System.Windows.Forms.TrackBar()
        Me.GroupBox_Phase = New System.Windows.Forms.GroupBox()
        Me.VScrollBar_Phase = New System.Windows.Forms.VScrollBar()
        Me.Label_Degree = New System.Windows.Forms.Label()
        Me.LAB_Phase_Value = New System.Windows.Forms.Label()
        Me.GroupBox_ExternalTrigger = New System.Windows.Forms.GroupBox()
        Me.CheckBox_Trigger = New System.Windows.Forms.CheckBox()
        Me.GroupBox_Subsonic = New System.Windows.Forms.GroupBox()
        Me.TrackBar_Subsonic = New System.Windows.Forms.TrackBar()
        Me.Label_freq_s = New System.Windows.Forms.Label()
        Me.Label_Hz_s = New System.Windows.Forms.Label()
        Me.LAB_Subsonic_Freq = New System.Windows.Forms.Label()
        Me.Button_Subsonic = New System.Windows.Forms.Button()
        Me.GroupBox_Filter = New System.Windows.Forms.GroupBox()
        Me.Label_slope = New System.Windows.Forms.Label()
        Me.Label_freq_c = New System.Windows.Forms.Label()
        Me.Label_Hz_c = New System.Windows.Forms.Label()
        Me.VScrollBar_Slpoe = New System.Windows.Forms.VScrollBar()
        Me.LAB_Crossover_Freq = New System.Windows.Forms.Label()
        Me.LAB_Crossover_Slope = New System.Windows.Forms.Label()
        Me.TrackBar_Crossover = New System.Windows.Forms.TrackBar()
        Me.Button_Crossover = New System.Windows.Forms.Button()
        Me.GroupBox_Memory = New System.Windows.Forms.GroupBox()
        Me.Button_Recall = New System.Windows.Forms.Button()
        Me.Button_Store = New System.Windows.Forms.Button()
        Me.RadioButton_Mem4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Mem3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Mem2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Mem1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox_EqMode = New System.Windows.Forms.GroupBox()
        Me.RadioButton_EQ_User = New System.Windows.Forms.RadioButton()
        Me.RadioButton_EQ_Impact = New System.Windows.Forms.RadioButton()
        Me.RadioButton_EQ_Dynamic = New System.Windows.Forms.RadioButton()
        Me.RadioButton_EQ_Movie = New System.Windows.Forms.RadioButton()
        Me.RadioButton_EQ_Music = New System.Windows.Forms.RadioButton()
        Me.RadioButton_EQ_Def = New System.Windows.Forms.RadioButton()
        Me.TextBox_Debug = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label_cksum = New System.Windows.Forms.Label()
        Me.Labe_fuse = New System.Windows.Forms.Label()
        Me.Label_dsp = New System.Windows.Forms.Label()
        Me.Label_board = New System.Windows.Forms.Label()
        Me.Label_link = New System.Windows.Forms.Label()
        Me.GroupBox_Gain = New System.Windows.Forms.GroupBox()
        Me.Button_EQ_Page = New System.Windows.Forms.Button()
        Me.TableLayoutPanel_Gain = New System.Windows.Forms.TableLayoutPanel()
        Me.Label_g15 = New System.Windows.Forms.Label()
        Me.Label_g14 = New System.Windows.Forms.Label()
        Me.Label_g13 = New System.Windows.Forms.Label()
        Me.Label_g12 = New System.Windows.Forms.Label()
        Me.Label_g11 = New System.Windows.Forms.Label()
        Me.Label_g10 = New System.Windows.Forms.Label()
        Me.Label_g9 = New System.Windows.Forms.Label()
        Me.Label_g8 = New System.Windows.Forms.Label()
        Me.Label_g7 = New System.Windows.Forms.Label()
        Me.Label_g6 = New System.Windows.Forms.Label()
        Me.Label_g5 = New System.Windows.Forms.Label()
        Me.Label_g4 = New System.Windows.Forms.Label()
        Me.Label_g3 = New System.Windows.Forms.Label()
        Me.Label_g2 = New System.Windows.Forms.Label()
        Me.Label_g1 = New System.Windows.Forms.Label()
        Me.TrackBar_g15 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g14 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g13 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g12 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g11 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g10 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g9 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g8 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g7 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g6 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g5 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g4 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g3 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g2 = New System.Windows.Forms.TrackBar()
        Me.TrackBar_g1 = New System.Windows.Forms.TrackBar()
        Me.Label_f15 = New System.Windows.Forms.Label()
        Me.Label_f14 = New System.Windows.Forms.Label()
        Me.Label_f13 = New System.Windows.Forms.Label()
        Me.Label_f12 = New System.Windows.Forms.Label()
        Me.Label_f11 = New System.Windows.Forms.Label()
        Me.Label_f10 = New System.Windows.Forms.Label()
        Me.Label_f9 = New System.Windows.Forms.Label()
        Me.Label_f8 = New System.Windows.Forms.Label()
        Me.Label_f7 = New System.Windows.Forms.Label()
        Me.Label_f6 = New System.Windows.Forms.Label()
        Me.Label_f5 = New System.Windows.Forms.Label()
        Me.Label_f4 = New System.Windows.Forms.Label()
        Me.Label_f3 = New System.Windows.Forms.Label()
        Me.Label_f2 = New System.Windows.Forms.Label()
        Me.Label_f1 = New System.Windows.Forms.Label()
        Me.Label_Gain = New System.Windows.Forms.Label()
        Me.Label_Frequency = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button_Clear = New System.Windows.Forms.Button()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.Label_eepsum = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox_Volume.SuspendLayout()
        CType(Me.TrackBar_VolumeL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_VolumeR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Phase.SuspendLayout()
        Me.GroupBox_ExternalTrigger.SuspendLayout()
        Me.GroupBox_Subsonic.SuspendLayout()
        CType(Me.TrackBar_Subsonic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Filter.SuspendLayout()
        CType(Me.TrackBar_Crossover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Memory.SuspendLayout()
        Me.GroupBox_EqMode.SuspendLayout()
        Me.GroupBox_Gain.SuspendLayout()
        Me.TableLayoutPanel_Gain.SuspendLayout()
        CType(Me.TrackBar_g15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_g1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileFToolStripMenuItem, Me.LinkHToolStripMenuItem, Me.HelpHToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileFToolStripMenuItem
        '
        Me.FileFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadToolStripMenuItem, Me.SaveToolStripMenuItem, Me.WriteToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.FileFToolStripMenuItem.Name = "FileFToolStripMenuItem"
        resources.ApplyResources(Me.FileFToolStripMenuItem, "FileFToolStripMenuItem")
        '
        'LoadToolStripMenuItem
        '
        Me.LoadToolStripMenuItem.Name = "LoadToolStripMenuItem"
        resources.ApplyResources(Me.LoadToolStripMenuItem, "LoadToolStripMenuItem")
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        '
        'WriteToolStripMenuItem
        '
        Me.WriteToolStripMenuItem.Name = "WriteToolStripMenuItem"
        resources.ApplyResources(Me.WriteToolStripMenuItem, "WriteToolStripMenuItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'LinkHToolStripMenuItem
        '
        Me.LinkHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectToolStripMenuItem})
        Me.LinkHToolStripMenuItem.Name = "LinkHToolStripMenuItem"
        resources.ApplyResources(Me.LinkHToolStripMenuItem, "LinkHToolStripMenuItem")
        '
        'ConnectToolStripMenuItem
        '
        Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
        resources.ApplyResources(Me.ConnectToolStripMenuItem, "ConnectToolStripMenuItem")
        '
        'HelpHToolStripMenuItem
        '
        Me.HelpHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpHToolStripMenuItem.Name = "HelpHToolStripMenuItem"
        resources.ApplyResources(Me.HelpHToolStripMenuItem, "HelpHToolStripMenuItem")
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        '
        'GroupBox_Volume
        '
        Me.GroupBox_Volume.Controls.Add(Me.Button_Vol_M)
        Me.GroupBox_Volume.Controls.Add(Me.Button_Vol_P)
        Me.GroupBox_Volume.Controls.Add(Me.Button_Mute)
        Me.GroupBox_Volume.Controls.Add(Me.Label_dB_r)
        Me.GroupBox_Volume.Controls.Add(Me.Label_dB_l)
        Me.GroupBox_Volume.Controls.Add(Me.LAB_Vol_R_Value)
        Me.GroupBox_Volume.Controls.Add(Me.LAB_Vol_L_Value)
        Me.GroupBox_Volume.Controls.Add(Me.Label_R)
        Me.GroupBox_Volume.Controls.Add(Me.Label_L)
        Me.GroupBox_Volume.Controls.Add(Me.TrackBar_VolumeL)
        Me.GroupBox_Volume.Controls.Add(Me.TrackBar_VolumeR)
        resources.ApplyResources(Me.GroupBox_Volume, "GroupBox_Volume")
        Me.GroupBox_Volume.Name = "GroupBox_Volume"
        Me.GroupBox_Volume.TabStop = False
        '
        'Button_Vol_M
        '
        Me.Button_Vol_M.BackgroundImage = My.Resources.Resources.left_side
        resources.ApplyResources(Me.Button_Vol_M, "Button_Vol_M")
        Me.Button_Vol_M.Name = "Button_Vol_M"
        Me.Button_Vol_M.UseVisualStyleBackColor = True
        '
        'Button_Vol_P
        '
        Me.Button_Vol_P.BackgroundImage = My.Resources.Resources.right_side
        resources.ApplyResources(Me.Button_Vol_P, "Button_Vol_P")
        Me.Button_Vol_P.Name = "Button_Vol_P"
        Me.Button_Vol_P.UseVisualStyleBackColor = True
        '
        'Button_Mute
        '
        resources.ApplyResources(Me.Button_Mute, "Button_Mute")
        Me.Button_Mute.BackgroundImage = My.Resources.Resources.SP_ON
        Me.Button_Mute.Name = "Button_Mute"
        Me.Button_Mute.UseVisualStyleBackColor = True
        '
        'Label_dB_r
        '
        resources.ApplyResources(Me.Label_dB_r, "Label_dB_r")
        Me.Label_dB_r.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_dB_r.Name = "Label_dB_r"
        '
        'Label_dB_l
        '
        resources.ApplyResources(Me.Label_dB_l, "Label_dB_l")
        Me.Label_dB_l.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_dB_l.Name = "Label_dB_l"
        '
        'LAB_Vol_R_Value
        '
        resources.ApplyResources(Me.LAB_Vol_R_Value, "LAB_Vol_R_Value")
        Me.LAB_Vol_R_Value.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LAB_Vol_R_Value.Name = "LAB_Vol_R_Value"
        '
        'LAB_Vol_L_Value
        '
        resources.ApplyResources(Me.LAB_Vol_L_Value, "LAB_Vol_L_Value")
        Me.LAB_Vol_L_Value.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LAB_Vol_L_Value.Name = "LAB_Vol_L_Value"
        '
        'Label_R
        '
        resources.ApplyResources(Me.Label_R, "Label_R")
        Me.Label_R.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_R.Name = "Label_R"
        '
        'Label_L
        '
        resources.ApplyResources(Me.Label_L, "Label_L")
        Me.Label_L.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_L.Name = "Label_L"
        '
        'TrackBar_VolumeL
        '
        resources.ApplyResources(Me.TrackBar_VolumeL, "TrackBar_VolumeL")
        Me.TrackBar_VolumeL.Maximum = 80
        Me.TrackBar_VolumeL.Name = "TrackBar_VolumeL"
        '
        'TrackBar_VolumeR
        '
        resources.ApplyResources(Me.TrackBar_VolumeR, "TrackBar_VolumeR")
        Me.TrackBar_VolumeR.Maximum = 80
        Me.TrackBar_VolumeR.Name = "TrackBar_VolumeR"
        '
        'GroupBox_Phase
        '
        Me.GroupBox_Phase.Controls.Add(Me.VScrollBar_Phase)
        Me.GroupBox_Phase.Controls.Add(Me.Label_Degree)
        Me.GroupBox_Phase.Controls.Add(Me.LAB_Phase_Value)
        resources.ApplyResources(Me.GroupBox_Phase, "GroupBox_Phase")
        Me.GroupBox_Phase.Name = "GroupBox_Phase"
        Me.GroupBox_Phase.TabStop = False
        '
        'VScrollBar_Phase
        '
        resources.ApplyResources(Me.VScrollBar_Phase, "VScrollBar_Phase")
        Me.VScrollBar_Phase.LargeChange = 1
        Me.VScrollBar_Phase.Maximum = 7
        Me.VScrollBar_Phase.Name = "VScrollBar_Phase"
        '
        'Label_Degree
        '
        resources.ApplyResources(Me.Label_Degree, "Label_Degree")
        Me.Label_Degree.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_Degree.Name = "Label_Degree"
        '
        'LAB_Phase_Value
        '
        Me.LAB_Phase_Value.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LAB_Phase_Value, "LAB_Phase_Value")
        Me.LAB_Phase_Value.Name = "LAB_Phase_Value"
        '
        'GroupBox_ExternalTrigger
        '
        Me.GroupBox_ExternalTrigger.Controls.Add(Me.CheckBox_Trigger)
        resources.ApplyResources(Me.GroupBox_ExternalTrigger, "GroupBox_ExternalTrigger")
        Me.GroupBox_ExternalTrigger.Name = "GroupBox_ExternalTrigger"
        Me.GroupBox_ExternalTrigger.TabStop = False
        '
        'CheckBox_Trigger
        '
        resources.ApplyResources(Me.CheckBox_Trigger, "CheckBox_Trigger")
        Me.CheckBox_Trigger.Name = "CheckBox_Trigger"
        Me.CheckBox_Trigger.UseVisualStyleBackColor = True
        '
        'GroupBox_Subsonic
        '
        Me.GroupBox_Subsonic.Controls.Add(Me.TrackBar_Subsonic)
        Me.GroupBox_Subsonic.Controls.Add(Me.Label_freq_s)
        Me.GroupBox_Subsonic.Controls.Add(Me.Label_Hz_s)
        Me.GroupBox_Subsonic.Controls.Add(Me.LAB_Subsonic_Freq)
        Me.GroupBox_Subsonic.Controls.Add(Me.Button_Subsonic)
        resources.ApplyResources(Me.GroupBox_Subsonic, "GroupBox_Subsonic")
        Me.GroupBox_Subsonic.Name = "GroupBox_Subsonic"
        Me.GroupBox_Subsonic.TabStop = False
        '
        'TrackBar_Subsonic
        '
        resources.ApplyResources(Me.TrackBar_Subsonic, "TrackBar_Subsonic")
        Me.TrackBar_Subsonic.BackColor = System.Drawing.SystemColors.Control
        Me.TrackBar_Subsonic.Maximum = 15
        Me.TrackBar_Subsonic.Minimum = 1
        Me.TrackBar_Subsonic.Name = "TrackBar_Subsonic"
        Me.TrackBar_Subsonic.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar_Subsonic.Value = 1
        '
        'Label_freq_s
        '
        resources.ApplyResources(Me.Label_freq_s, "Label_freq_s")
        Me.Label_freq_s.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_freq_s.Name = "Label_freq_s"
        '
        'Label_Hz_s
        '
        resources.ApplyResources(Me.Label_Hz_s, "Label_Hz_s")
        Me.Label_Hz_s.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_Hz_s.Name = "Label_Hz_s"
        '
        'LAB_Subsonic_Freq
        '
        Me.LAB_Subsonic_Freq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LAB_Subsonic_Freq, "LAB_Subsonic_Freq")
        Me.LAB_Subsonic_Freq.Name = "LAB_Subsonic_Freq"
        '
        'Button_Subsonic
        '
        Me.Button_Subsonic.BackColor = System.Drawing.SystemColors.Control
        Me.Button_Subsonic.BackgroundImage = My.Resources.Resources.Hpass
        resources.ApplyResources(Me.Button_Subsonic, "Button_Subsonic")
        Me.Button_Subsonic.Name = "Button_Subsonic"
        Me.Button_Subsonic.UseVisualStyleBackColor = False
        '
        'GroupBox_Filter
        '
        Me.GroupBox_Filter.Controls.Add(Me.Label_slope)
        Me.GroupBox_Filter.Controls.Add(Me.Label_freq_c)
        Me.GroupBox_Filter.Controls.Add(Me.Label_Hz_c)
        Me.GroupBox_Filter.Controls.Add(Me.VScrollBar_Slpoe)
        Me.GroupBox_Filter.Controls.Add(Me.LAB_Crossover_Freq)
        Me.GroupBox_Filter.Controls.Add(Me.LAB_Crossover_Slope)
        Me.GroupBox_Filter.Controls.Add(Me.TrackBar_Crossover)
        Me.GroupBox_Filter.Controls.Add(Me.Button_Crossover)
        resources.ApplyResources(Me.GroupBox_Filter, "GroupBox_Filter")
        Me.GroupBox_Filter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox_Filter.Name = "GroupBox_Filter"
        Me.GroupBox_Filter.TabStop = False
        '
        'Label_slope
        '
        resources.ApplyResources(Me.Label_slope, "Label_slope")
        Me.Label_slope.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_slope.Name = "Label_slope"
        '
        'Label_freq_c
        '
        resources.ApplyResources(Me.Label_freq_c, "Label_freq_c")
        Me.Label_freq_c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_freq_c.Name = "Label_freq_c"
        '
        'Label_Hz_c
        '
        resources.ApplyResources(Me.Label_Hz_c, "Label_Hz_c")
        Me.Label_Hz_c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_Hz_c.Name = "Label_Hz_c"
        '
        'VScrollBar_Slpoe
        '
        resources.ApplyResources(Me.VScrollBar_Slpoe, "VScrollBar_Slpoe")
        Me.VScrollBar_Slpoe.LargeChange = 1
        Me.VScrollBar_Slpoe.Maximum = 3
        Me.VScrollBar_Slpoe.Name = "VScrollBar_Slpoe"
        '
        'LAB_Crossover_Freq
        '
        Me.LAB_Crossover_Freq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LAB_Crossover_Freq, "LAB_Crossover_Freq")
        Me.LAB_Crossover_Freq.Name = "LAB_Crossover_Freq"
        '
        'LAB_Crossover_Slope
        '
        Me.LAB_Crossover_Slope.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LAB_Crossover_Slope, "LAB_Crossover_Slope")
        Me.LAB_Crossover_Slope.Name = "LAB_Crossover_Slope"
        '
        'TrackBar_Crossover
        '
        resources.ApplyResources(Me.TrackBar_Crossover, "TrackBar_Crossover")
        Me.TrackBar_Crossover.BackColor = System.Drawing.SystemColors.Control
        Me.TrackBar_Crossover.Maximum = 135
        Me.TrackBar_Crossover.Name = "TrackBar_Crossover"
        Me.TrackBar_Crossover.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'Button_Crossover
        '
        Me.Button_Crossover.BackgroundImage = My.Resources.Resources.Lpass
        resources.ApplyResources(Me.Button_Crossover, "Button_Crossover")
        Me.Button_Crossover.Name = "Button_Crossover"
        Me.Button_Crossover.UseVisualStyleBackColor = True
        '
        'GroupBox_Memory
        '
        Me.GroupBox_Memory.Controls.Add(Me.Button_Recall)
        Me.GroupBox_Memory.Controls.Add(Me.Button_Store)
        Me.GroupBox_Memory.Controls.Add(Me.RadioButton_Mem4)
        Me.GroupBox_Memory.Controls.Add(Me.RadioButton_Mem3)
        Me.GroupBox_Memory.Controls.Add(Me.RadioButton_Mem2)
        Me.GroupBox_Memory.Controls.Add(Me.RadioButton_Mem1)
        resources.ApplyResources(Me.GroupBox_Memory, "GroupBox_Memory")
        Me.GroupBox_Memory.Name = "GroupBox_Memory"
        Me.GroupBox_Memory.TabStop = False
        '
        'Button_Recall
        '
        resources.ApplyResources(Me.Button_Recall, "Button_Recall")
        Me.Button_Recall.Name = "Button_Recall"
        Me.Button_Recall.UseVisualStyleBackColor = True
        '
        'Button_Store
        '
        resources.ApplyResources(Me.Button_Store, "Button_Store")
        Me.Button_Store.Name = "Button_Store"
        Me.Button_Store.UseVisualStyleBackColor = True
        '
        'RadioButton_Mem4
        '
        resources.ApplyResources(Me.RadioButton_Mem4, "RadioButton_Mem4")
        Me.RadioButton_Mem4.Name = "RadioButton_Mem4"
        Me.RadioButton_Mem4.UseVisualStyleBackColor = True
        '
        'RadioButton_Mem3
        '
        resources.ApplyResources(Me.RadioButton_Mem3, "RadioButton_Mem3")
        Me.RadioButton_Mem3.Name = "RadioButton_Mem3"
        Me.RadioButton_Mem3.TabStop = True
        Me.RadioButton_Mem3.UseVisualStyleBackColor = True
        '
        'RadioButton_Mem2
        '
        resources.ApplyResources(Me.RadioButton_Mem2, "RadioButton_Mem2")
        Me.RadioButton_Mem2.Name = "RadioButton_Mem2"
        Me.RadioButton_Mem2.TabStop = True
        Me.RadioButton_Mem2.UseVisualStyleBackColor = True
        '
        'RadioButton_Mem1
        '
        resources.ApplyResources(Me.RadioButton_Mem1, "RadioButton_Mem1")
        Me.RadioButton_Mem1.Name = "RadioButton_Mem1"
        Me.RadioButton_Mem1.TabStop = True
        Me.RadioButton_Mem1.UseVisualStyleBackColor = True
        '
        'GroupBox_EqMode
        '
        Me.GroupBox_EqMode.Controls.Add(Me.RadioButton_EQ_User)
        Me.GroupBox_EqMode.Controls.Add(Me.RadioButton_EQ_Impact)
        Me.GroupBox_EqMode.Controls.Add(Me.RadioButton_EQ_Dynamic)
        Me.GroupBox_EqMode.Controls.Add(Me.RadioButton_EQ_Movie)
        Me.GroupBox_EqMode.Controls.Add(Me.RadioButton_EQ_Music)
        Me.GroupBox_EqMode.Controls.Add(Me.RadioButton_EQ_Def)
        resources.ApplyResources(Me.GroupBox_EqMode, "GroupBox_EqMode")
        Me.GroupBox_EqMode.Name = "GroupBox_EqMode"
        Me.GroupBox_EqMode.TabStop = False
        '
        'RadioButton_EQ_User
        '
        resources.ApplyResources(Me.RadioButton_EQ_User, "RadioButton_EQ_User")
        Me.RadioButton_EQ_User.Name = "RadioButton_EQ_User"
        Me.RadioButton_EQ_User.UseVisualStyleBackColor = True
        '
        'RadioButton_EQ_Impact
        '
        resources.ApplyResources(Me.RadioButton_EQ_Impact, "RadioButton_EQ_Impact")
        Me.RadioButton_EQ_Impact.Name = "RadioButton_EQ_Impact"
        Me.RadioButton_EQ_Impact.TabStop = True
        Me.RadioButton_EQ_Impact.UseVisualStyleBackColor = True
        '
        'RadioButton_EQ_Dynamic
        '
        resources.ApplyResources(Me.RadioButton_EQ_Dynamic, "RadioButton_EQ_Dynamic")
        Me.RadioButton_EQ_Dynamic.Name = "RadioButton_EQ_Dynamic"
        Me.RadioButton_EQ_Dynamic.TabStop = True
        Me.RadioButton_EQ_Dynamic.UseVisualStyleBackColor = True
        '
        'RadioButton_EQ_Movie
        '
        resources.ApplyResources(Me.RadioButton_EQ_Movie, "RadioButton_EQ_Movie")
        Me.RadioButton_EQ_Movie.Name = "RadioButton_EQ_Movie"
        Me.RadioButton_EQ_Movie.TabStop = True
        Me.RadioButton_EQ_Movie.UseVisualStyleBackColor = True
        '
        'RadioButton_EQ_Music
        '
        resources.ApplyResources(Me.RadioButton_EQ_Music, "RadioButton_EQ_Music")
        Me.RadioButton_EQ_Music.Name = "RadioButton_EQ_Music"
        Me.RadioButton_EQ_Music.TabStop = True
        Me.RadioButton_EQ_Music.UseVisualStyleBackColor = True
        '
        'RadioButton_EQ_Def
        '
        resources.ApplyResources(Me.RadioButton_EQ_Def, "RadioButton_EQ_Def")
        Me.RadioButton_EQ_Def.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButton_EQ_Def.Name = "RadioButton_EQ_Def"
        Me.RadioButton_EQ_Def.UseVisualStyleBackColor = False
        '
        'TextBox_Debug
        '
        Me.TextBox_Debug.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        resources.ApplyResources(Me.TextBox_Debug, "TextBox_Debug")
        Me.TextBox_Debug.Name = "TextBox_Debug"
        Me.TextBox_Debug.ReadOnly = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        '
        'Label_cksum
        '
        resources.ApplyResources(Me.Label_cksum, "Label_cksum")
        Me.Label_cksum.Name = "Label_cksum"
        '
        'Labe_fuse
        '
        resources.ApplyResources(Me.Labe_fuse, "Labe_fuse")
        Me.Labe_fuse.Name = "Labe_fuse"
        '
        'Label_dsp
        '
        resources.ApplyResources(Me.Label_dsp, "Label_dsp")
        Me.Label_dsp.Name = "Label_dsp"
        '
        'Label_board
        '
        resources.ApplyResources(Me.Label_board, "Label_board")
        Me.Label_board.Name = "Label_board"
        '
        'Label_link
        '
        resources.ApplyResources(Me.Label_link, "Label_link")
        Me.Label_link.Name = "Label_link"
        '
        'GroupBox_Gain
        '
        Me.GroupBox_Gain.Controls.Add(Me.Button_EQ_Page)
        Me.GroupBox_Gain.Controls.Add(Me.TableLayoutPanel_Gain)
        Me.GroupBox_Gain.Controls.Add(Me.Label_Gain)
        Me.GroupBox_Gain.Controls.Add(Me.Label_Frequency)
        resources.ApplyResources(Me.GroupBox_Gain, "GroupBox_Gain")
        Me.GroupBox_Gain.Name = "GroupBox_Gain"
        Me.GroupBox_Gain.TabStop = False
        '
        'Button_EQ_Page
        '
        resources.ApplyResources(Me.Button_EQ_Page, "Button_EQ_Page")
        Me.Button_EQ_Page.BackgroundImage = My.Resources.Resources.sig_right
        Me.Button_EQ_Page.Name = "Button_EQ_Page"
        Me.Button_EQ_Page.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel_Gain
        '
        resources.ApplyResources(Me.TableLayoutPanel_Gain, "TableLayoutPanel_Gain")
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g15, 14, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g14, 13, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g13, 12, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g12, 11, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g11, 10, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g10, 9, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g9, 8, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g8, 7, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g7, 6, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g6, 5, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g5, 4, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g4, 3, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g3, 2, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g2, 1, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_g1, 0, 2)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g15, 14, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g14, 13, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g13, 12, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g12, 11, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g11, 10, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g10, 9, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g9, 8, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g8, 7, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g7, 6, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g6, 5, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g5, 4, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g4, 3, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g3, 2, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g2, 1, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.TrackBar_g1, 0, 1)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f15, 14, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f14, 13, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f13, 12, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f12, 11, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f11, 10, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f10, 9, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f9, 8, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f8, 7, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f7, 6, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f6, 5, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f5, 4, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f4, 3, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f3, 2, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f2, 1, 0)
        Me.TableLayoutPanel_Gain.Controls.Add(Me.Label_f1, 0, 0)
        Me.TableLayoutPanel_Gain.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel_Gain.Name = "TableLayoutPanel_Gain"
        '
        'Label_g15
        '
        resources.ApplyResources(Me.Label_g15, "Label_g15")
        Me.Label_g15.Name = "Label_g15"
        '
        'Label_g14
        '
        resources.ApplyResources(Me.Label_g14, "Label_g14")
        Me.Label_g14.Name = "Label_g14"
        '
        'Label_g13
        '
        resources.ApplyResources(Me.Label_g13, "Label_g13")
        Me.Label_g13.Name = "Label_g13"
        '
        'Label_g12
        '
        resources.ApplyResources(Me.Label_g12, "Label_g12")
        Me.Label_g12.Name = "Label_g12"
        '
        'Label_g11
        '
        resources.ApplyResources(Me.Label_g11, "Label_g11")
        Me.Label_g11.Name = "Label_g11"
        '
        'Label_g10
        '
        resources.ApplyResources(Me.Label_g10, "Label_g10")
        Me.Label_g10.Name = "Label_g10"
        '
        'Label_g9
        '
        resources.ApplyResources(Me.Label_g9, "Label_g9")
        Me.Label_g9.Name = "Label_g9"
        '
        'Label_g8
        '
        resources.ApplyResources(Me.Label_g8, "Label_g8")
        Me.Label_g8.Name = "Label_g8"
        '
        'Label_g7
        '
        resources.ApplyResources(Me.Label_g7, "Label_g7")
        Me.Label_g7.Name = "Label_g7"
        '
        'Label_g6
        '
        resources.ApplyResources(Me.Label_g6, "Label_g6")
        Me.Label_g6.Name = "Label_g6"
        '
        'Label_g5
        '
        resources.ApplyResources(Me.Label_g5, "Label_g5")
        Me.Label_g5.Name = "Label_g5"
        '
        'Label_g4
        '
        resources.ApplyResources(Me.Label_g4, "Label_g4")
        Me.Label_g4.Name = "Label_g4"
        '
        'Label_g3
        '
        resources.ApplyResources(Me.Label_g3, "Label_g3")
        Me.Label_g3.Name = "Label_g3"
        '
        'Label_g2
        '
        resources.ApplyResources(Me.Label_g2, "Label_g2")
        Me.Label_g2.Name = "Label_g2"
        '
        'Label_g1
        '
        resources.ApplyResources(Me.Label_g1, "Label_g1")
        Me.Label_g1.Name = "Label_g1"
        '
        'TrackBar_g15
        '
        resources.ApplyResources(Me.TrackBar_g15, "TrackBar_g15")
        Me.TrackBar_g15.Maximum = 20
        Me.TrackBar_g15.Name = "TrackBar_g15"
        Me.TrackBar_g15.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g14
        '
        resources.ApplyResources(Me.TrackBar_g14, "TrackBar_g14")
        Me.TrackBar_g14.Maximum = 20
        Me.TrackBar_g14.Name = "TrackBar_g14"
        Me.TrackBar_g14.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g13
        '
        resources.ApplyResources(Me.TrackBar_g13, "TrackBar_g13")
        Me.TrackBar_g13.Maximum = 20
        Me.TrackBar_g13.Name = "TrackBar_g13"
        Me.TrackBar_g13.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g12
        '
        resources.ApplyResources(Me.TrackBar_g12, "TrackBar_g12")
        Me.TrackBar_g12.Maximum = 20
        Me.TrackBar_g12.Name = "TrackBar_g12"
        Me.TrackBar_g12.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g11
        '
        resources.ApplyResources(Me.TrackBar_g11, "TrackBar_g11")
        Me.TrackBar_g11.Maximum = 20
        Me.TrackBar_g11.Name = "TrackBar_g11"
        Me.TrackBar_g11.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g10
        '
        resources.ApplyResources(Me.TrackBar_g10, "TrackBar_g10")
        Me.TrackBar_g10.Maximum = 20
        Me.TrackBar_g10.Name = "TrackBar_g10"
        Me.TrackBar_g10.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g9
        '
        resources.ApplyResources(Me.TrackBar_g9, "TrackBar_g9")
        Me.TrackBar_g9.Maximum = 20
        Me.TrackBar_g9.Name = "TrackBar_g9"
        Me.TrackBar_g9.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g8
        '
        resources.ApplyResources(Me.TrackBar_g8, "TrackBar_g8")
        Me.TrackBar_g8.Maximum = 20
        Me.TrackBar_g8.Name = "TrackBar_g8"
        Me.TrackBar_g8.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g7
        '
        resources.ApplyResources(Me.TrackBar_g7, "TrackBar_g7")
        Me.TrackBar_g7.Maximum = 20
        Me.TrackBar_g7.Name = "TrackBar_g7"
        Me.TrackBar_g7.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g6
        '
        resources.ApplyResources(Me.TrackBar_g6, "TrackBar_g6")
        Me.TrackBar_g6.Maximum = 20
        Me.TrackBar_g6.Name = "TrackBar_g6"
        Me.TrackBar_g6.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g5
        '
        resources.ApplyResources(Me.TrackBar_g5, "TrackBar_g5")
        Me.TrackBar_g5.Maximum = 20
        Me.TrackBar_g5.Name = "TrackBar_g5"
        Me.TrackBar_g5.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g4
        '
        resources.ApplyResources(Me.TrackBar_g4, "TrackBar_g4")
        Me.TrackBar_g4.Maximum = 20
        Me.TrackBar_g4.Name = "TrackBar_g4"
        Me.TrackBar_g4.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g3
        '
        resources.ApplyResources(Me.TrackBar_g3, "TrackBar_g3")
        Me.TrackBar_g3.Maximum = 20
        Me.TrackBar_g3.Name = "TrackBar_g3"
        Me.TrackBar_g3.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g2
        '
        resources.ApplyResources(Me.TrackBar_g2, "TrackBar_g2")
        Me.TrackBar_g2.Maximum = 20
        Me.TrackBar_g2.Name = "TrackBar_g2"
        Me.TrackBar_g2.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBar_g1
        '
        resources.ApplyResources(Me.TrackBar_g1, "TrackBar_g1")
        Me.TrackBar_g1.Maximum = 20
        Me.TrackBar_g1.Name = "TrackBar_g1"
        Me.TrackBar_g1.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'Label_f15
        '
        resources.ApplyResources(Me.Label_f15, "Label_f15")
        Me.Label_f15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f15.Name = "Label_f15"
        '
        'Label_f14
        '
        resources.ApplyResources(Me.Label_f14, "Label_f14")
        Me.Label_f14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f14.Name = "Label_f14"
        '
        'Label_f13
        '
        resources.ApplyResources(Me.Label_f13, "Label_f13")
        Me.Label_f13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f13.Name = "Label_f13"
        '
        'Label_f12
        '
        resources.ApplyResources(Me.Label_f12, "Label_f12")
        Me.Label_f12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f12.Name = "Label_f12"
        '
        'Label_f11
        '
        resources.ApplyResources(Me.Label_f11, "Label_f11")
        Me.Label_f11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f11.Name = "Label_f11"
        '
        'Label_f10
        '
        resources.ApplyResources(Me.Label_f10, "Label_f10")
        Me.Label_f10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f10.Name = "Label_f10"
        '
        'Label_f9
        '
        resources.ApplyResources(Me.Label_f9, "Label_f9")
        Me.Label_f9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f9.Name = "Label_f9"
        '
        'Label_f8
        '
        resources.ApplyResources(Me.Label_f8, "Label_f8")
        Me.Label_f8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f8.Name = "Label_f8"
        '
        'Label_f7
        '
        resources.ApplyResources(Me.Label_f7, "Label_f7")
        Me.Label_f7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f7.Name = "Label_f7"
        '
        'Label_f6
        '
        resources.ApplyResources(Me.Label_f6, "Label_f6")
        Me.Label_f6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f6.Name = "Label_f6"
        '
        'Label_f5
        '
        resources.ApplyResources(Me.Label_f5, "Label_f5")
        Me.Label_f5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f5.Name = "Label_f5"
        '
        'Label_f4
        '
        resources.ApplyResources(Me.Label_f4, "Label_f4")
        Me.Label_f4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f4.Name = "Label_f4"
        '
        'Label_f3
        '
        resources.ApplyResources(Me.Label_f3, "Label_f3")
        Me.Label_f3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f3.Name = "Label_f3"
        '
        'Label_f2
        '
        resources.ApplyResources(Me.Label_f2, "Label_f2")
        Me.Label_f2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f2.Name = "Label_f2"
        '
        'Label_f1
        '
        resources.ApplyResources(Me.Label_f1, "Label_f1")
        Me.Label_f1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_f1.Name = "Label_f1"
        '
        'Label_Gain
        '
        resources.ApplyResources(Me.Label_Gain, "Label_Gain")
        Me.Label_Gain.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_Gain.Name = "Label_Gain"
        '
        'Label_Frequency
        '
        resources.ApplyResources(Me.Label_Frequency, "Label_Frequency")
        Me.Label_Frequency.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_Frequency.Name = "Label_Frequency"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripProgressBar
        '
        Me.ToolStripProgressBar.Maximum = 255
        Me.ToolStripProgressBar.Minimum = 1
        Me.ToolStripProgressBar.Name = "ToolStripProgressBar"
        resources.ApplyResources(Me.ToolStripProgressBar, "ToolStripProgressBar")
        Me.ToolStripProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ToolStripProgressBar.Value = 1
        '
        'SaveFileDialog1
        '
        resources.ApplyResources(Me.SaveFileDialog1, "SaveFileDialog1")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'Button_Clear
        '
        resources.ApplyResources(Me.Button_Clear, "Button_Clear")
        Me.Button_Clear.Name = "Button_Clear"
        Me.Button_Clear.UseVisualStyleBackColor = True
        '
        'SaveFileDialog2
        '
        resources.ApplyResources(Me.SaveFileDialog2, "SaveFileDialog2")
        '
        'Label_eepsum
        '
        resources.ApplyResources(Me.Label_eepsum, "Label_eepsum")
        Me.Label_eepsum.Name = "Label_eepsum"
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label_eepsum)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox_Gain)
        Me.Controls.Add(Me.Label_link)
        Me.Controls.Add(Me.Label_board)
        Me.Controls.Add(Me.Label_dsp)
        Me.Controls.Add(Me.GroupBox_Filter)
        Me.Controls.Add(Me.Labe_fuse)
        Me.Controls.Add(Me.Label_cksum)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button_Clear)
        Me.Controls.Add(Me.TextBox_Debug)
        Me.Controls.Add(Me.GroupBox_EqMode)
        Me.Controls.Add(Me.GroupBox_Memory)
        Me.Controls.Add(Me.GroupBox_Subsonic)
        Me.Controls.Add(Me.GroupBox_ExternalTrigger)
        Me.Controls.Add(Me.GroupBox_Phase)
        Me.Controls.Add(Me.GroupBox_Volume)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox_Volume.ResumeLayout(False)
        Me.GroupBox_Volume.PerformLayout()
        CType(Me.TrackBar_VolumeL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_VolumeR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Phase.ResumeLayout(False)
        Me.GroupBox_Phase.PerformLayout()
        Me.GroupBox_ExternalTrigger.ResumeLayout(False)
        Me.GroupBox_ExternalTrigger.PerformLayout()
        Me.GroupBox_Subsonic.ResumeLayout(False)
        Me.GroupBox_Subsonic.PerformLayout()
        CType(Me.TrackBar_Subsonic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Filter.ResumeLayout(False)
        Me.GroupBox_Filter.PerformLayout()
        CType(Me.TrackBar_Crossover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Memory.ResumeLayout(False)
        Me.GroupBox_Memory.PerformLayout()
        Me.GroupBox_EqMode.ResumeLayout(False)
        Me.GroupBox_EqMode.PerformLayout()
        Me.GroupBox_Gain.ResumeLayout(False)
        Me.GroupBox_Gain.PerformLayout()
        Me.TableLayoutPanel_Gain.ResumeLayout(False)
        Me.TableLayoutPanel_Gain.PerformLayout()
        CType(Me.TrackBar_g15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_g1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
