Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtLCPUFolder As System.Windows.Forms.TextBox
    Friend WithEvents tpLCPU As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents txtExt As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rtbLCPUHelp As System.Windows.Forms.RichTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnLCPURun As System.Windows.Forms.Button
    Friend WithEvents txtCodeFile As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnBrowseCode As System.Windows.Forms.Button
    Friend WithEvents fbdOutputFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents txtEntryForm As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnEntryForm As System.Windows.Forms.Button
    Friend WithEvents fbdInputFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ofdInputFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtStartRow As System.Windows.Forms.TextBox
    Friend WithEvents btnOutputFolder As System.Windows.Forms.Button
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents chkCompCodes As System.Windows.Forms.CheckBox
    Friend WithEvents cmbField2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkClubCodes As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkEntryForm As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkFileList As System.Windows.Forms.CheckBox
    Friend WithEvents cmbField1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowseInput As System.Windows.Forms.Button
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents txtLCPUInputFol As System.Windows.Forms.TextBox
    Friend WithEvents txtInputFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnInputFolder As System.Windows.Forms.Button
    Friend WithEvents txtSheet As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbSep1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbField3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSep2 As System.Windows.Forms.ComboBox
    Friend WithEvents tabLIC As System.Windows.Forms.TabPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtInputLIC As System.Windows.Forms.TextBox
    Friend WithEvents cmbRulesLIC As System.Windows.Forms.ComboBox
    Friend WithEvents btnInLIC As System.Windows.Forms.Button
    Friend WithEvents btnOutLIC As System.Windows.Forms.Button
    Friend WithEvents btnRunLIC As System.Windows.Forms.Button
    Friend WithEvents txtOutputLIC As System.Windows.Forms.TextBox
    Friend WithEvents rtbLICHelp As System.Windows.Forms.RichTextBox
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents cmbField4 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSep3 As System.Windows.Forms.ComboBox
    Friend WithEvents rtbHelp As System.Windows.Forms.RichTextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtInputFolder = New System.Windows.Forms.TextBox
        Me.txtOutputFolder = New System.Windows.Forms.TextBox
        Me.btnBrowseInput = New System.Windows.Forms.Button
        Me.btnBrowseOutput = New System.Windows.Forms.Button
        Me.cmbField1 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbField2 = New System.Windows.Forms.ComboBox
        Me.btnRun = New System.Windows.Forms.Button
        Me.fbdInputFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.fbdOutputFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.cmbSep1 = New System.Windows.Forms.ComboBox
        Me.txtExt = New System.Windows.Forms.TextBox
        Me.tcMain = New System.Windows.Forms.TabControl
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.cmbField4 = New System.Windows.Forms.ComboBox
        Me.cmbSep3 = New System.Windows.Forms.ComboBox
        Me.cmbField3 = New System.Windows.Forms.ComboBox
        Me.cmbSep2 = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rtbHelp = New System.Windows.Forms.RichTextBox
        Me.tabLIC = New System.Windows.Forms.TabPage
        Me.btnRunLIC = New System.Windows.Forms.Button
        Me.btnOutLIC = New System.Windows.Forms.Button
        Me.btnInLIC = New System.Windows.Forms.Button
        Me.cmbRulesLIC = New System.Windows.Forms.ComboBox
        Me.txtOutputLIC = New System.Windows.Forms.TextBox
        Me.txtInputLIC = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rtbLICHelp = New System.Windows.Forms.RichTextBox
        Me.tpLCPU = New System.Windows.Forms.TabPage
        Me.txtSheet = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtLCPUInputFol = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnInputFolder = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkFileList = New System.Windows.Forms.CheckBox
        Me.chkEntryForm = New System.Windows.Forms.CheckBox
        Me.chkCompCodes = New System.Windows.Forms.CheckBox
        Me.chkClubCodes = New System.Windows.Forms.CheckBox
        Me.txtStartRow = New System.Windows.Forms.TextBox
        Me.txtEntryForm = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnEntryForm = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnOutputFolder = New System.Windows.Forms.Button
        Me.txtLCPUFolder = New System.Windows.Forms.TextBox
        Me.txtCodeFile = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnBrowseCode = New System.Windows.Forms.Button
        Me.btnLCPURun = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rtbLCPUHelp = New System.Windows.Forms.RichTextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblHelp = New System.Windows.Forms.Label
        Me.ofdInputFile = New System.Windows.Forms.OpenFileDialog
        Me.tcMain.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabLIC.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.tpLCPU.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 185)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Input Folder:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 260)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Output Folder:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtInputFolder
        '
        Me.txtInputFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtInputFolder.Location = New System.Drawing.Point(95, 185)
        Me.txtInputFolder.Name = "txtInputFolder"
        Me.txtInputFolder.Size = New System.Drawing.Size(555, 20)
        Me.txtInputFolder.TabIndex = 9
        Me.txtInputFolder.Text = ""
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtOutputFolder.Location = New System.Drawing.Point(95, 260)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(555, 20)
        Me.txtOutputFolder.TabIndex = 10
        Me.txtOutputFolder.Text = ""
        '
        'btnBrowseInput
        '
        Me.btnBrowseInput.Location = New System.Drawing.Point(655, 185)
        Me.btnBrowseInput.Name = "btnBrowseInput"
        Me.btnBrowseInput.TabIndex = 11
        Me.btnBrowseInput.Text = "Browse ..."
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Location = New System.Drawing.Point(655, 260)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.TabIndex = 12
        Me.btnBrowseOutput.Text = "Browse ..."
        '
        'cmbField1
        '
        Me.cmbField1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbField1.ForeColor = System.Drawing.Color.Blue
        Me.cmbField1.Items.AddRange(New Object() {"Class", "Entrant name", "Image title", "Seq. Number"})
        Me.cmbField1.Location = New System.Drawing.Point(95, 220)
        Me.cmbField1.Name = "cmbField1"
        Me.cmbField1.Size = New System.Drawing.Size(90, 21)
        Me.cmbField1.TabIndex = 13
        Me.cmbField1.Text = "Image title"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 220)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 20)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Input Template:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbField2
        '
        Me.cmbField2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbField2.ForeColor = System.Drawing.Color.Blue
        Me.cmbField2.Items.AddRange(New Object() {"Class", "Entrant name", "Image title", "Seq. Number"})
        Me.cmbField2.Location = New System.Drawing.Point(250, 220)
        Me.cmbField2.Name = "cmbField2"
        Me.cmbField2.Size = New System.Drawing.Size(90, 21)
        Me.cmbField2.TabIndex = 16
        Me.cmbField2.Text = "Entrant name"
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(655, 315)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(75, 40)
        Me.btnRun.TabIndex = 17
        Me.btnRun.Text = "Run"
        '
        'fbdInputFolder
        '
        Me.fbdInputFolder.Description = "Select the folder of images"
        Me.fbdInputFolder.ShowNewFolderButton = False
        '
        'fbdOutputFolder
        '
        Me.fbdOutputFolder.Description = "Select a folder for results"
        '
        'cmbSep1
        '
        Me.cmbSep1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbSep1.ForeColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(0, Byte), CType(0, Byte))
        Me.cmbSep1.ItemHeight = 13
        Me.cmbSep1.Items.AddRange(New Object() {"; or _", "+", "#", "%", "$", "!", "by", "-"})
        Me.cmbSep1.Location = New System.Drawing.Point(190, 220)
        Me.cmbSep1.MaxDropDownItems = 12
        Me.cmbSep1.Name = "cmbSep1"
        Me.cmbSep1.Size = New System.Drawing.Size(55, 21)
        Me.cmbSep1.TabIndex = 15
        Me.cmbSep1.Text = "; or _"
        '
        'txtExt
        '
        Me.txtExt.Enabled = False
        Me.txtExt.Location = New System.Drawing.Point(655, 220)
        Me.txtExt.Name = "txtExt"
        Me.txtExt.Size = New System.Drawing.Size(75, 20)
        Me.txtExt.TabIndex = 18
        Me.txtExt.Text = "Any extension"
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tpGeneral)
        Me.tcMain.Controls.Add(Me.tabLIC)
        Me.tcMain.Controls.Add(Me.tpLCPU)
        Me.tcMain.Location = New System.Drawing.Point(10, 80)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(760, 390)
        Me.tcMain.TabIndex = 19
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.cmbField4)
        Me.tpGeneral.Controls.Add(Me.cmbSep3)
        Me.tpGeneral.Controls.Add(Me.cmbField3)
        Me.tpGeneral.Controls.Add(Me.cmbSep2)
        Me.tpGeneral.Controls.Add(Me.Panel1)
        Me.tpGeneral.Controls.Add(Me.cmbField2)
        Me.tpGeneral.Controls.Add(Me.Label3)
        Me.tpGeneral.Controls.Add(Me.cmbField1)
        Me.tpGeneral.Controls.Add(Me.btnBrowseOutput)
        Me.tpGeneral.Controls.Add(Me.txtExt)
        Me.tpGeneral.Controls.Add(Me.cmbSep1)
        Me.tpGeneral.Controls.Add(Me.txtOutputFolder)
        Me.tpGeneral.Controls.Add(Me.txtInputFolder)
        Me.tpGeneral.Controls.Add(Me.Label2)
        Me.tpGeneral.Controls.Add(Me.Label1)
        Me.tpGeneral.Controls.Add(Me.btnBrowseInput)
        Me.tpGeneral.Controls.Add(Me.btnRun)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(752, 364)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        '
        'cmbField4
        '
        Me.cmbField4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbField4.ForeColor = System.Drawing.Color.Blue
        Me.cmbField4.Items.AddRange(New Object() {"Class", "Entrant name", "Image title", "Seq. Number", "None"})
        Me.cmbField4.Location = New System.Drawing.Point(560, 220)
        Me.cmbField4.Name = "cmbField4"
        Me.cmbField4.Size = New System.Drawing.Size(90, 21)
        Me.cmbField4.TabIndex = 24
        Me.cmbField4.Text = "None"
        '
        'cmbSep3
        '
        Me.cmbSep3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbSep3.ForeColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(0, Byte), CType(0, Byte))
        Me.cmbSep3.ItemHeight = 13
        Me.cmbSep3.Items.AddRange(New Object() {"None", "; or _", "+", "#", "%", "$", "!", "by", "-"})
        Me.cmbSep3.Location = New System.Drawing.Point(500, 220)
        Me.cmbSep3.MaxDropDownItems = 12
        Me.cmbSep3.Name = "cmbSep3"
        Me.cmbSep3.Size = New System.Drawing.Size(55, 21)
        Me.cmbSep3.TabIndex = 23
        Me.cmbSep3.Text = "None"
        '
        'cmbField3
        '
        Me.cmbField3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbField3.ForeColor = System.Drawing.Color.Blue
        Me.cmbField3.Items.AddRange(New Object() {"Class", "Entrant name", "Image title", "Seq. Number", "None"})
        Me.cmbField3.Location = New System.Drawing.Point(405, 220)
        Me.cmbField3.Name = "cmbField3"
        Me.cmbField3.Size = New System.Drawing.Size(90, 21)
        Me.cmbField3.TabIndex = 21
        Me.cmbField3.Text = "None"
        '
        'cmbSep2
        '
        Me.cmbSep2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbSep2.ForeColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(0, Byte), CType(0, Byte))
        Me.cmbSep2.ItemHeight = 13
        Me.cmbSep2.Items.AddRange(New Object() {"None", "; or _", "+", "#", "%", "$", "!", "by", "-"})
        Me.cmbSep2.Location = New System.Drawing.Point(345, 220)
        Me.cmbSep2.MaxDropDownItems = 12
        Me.cmbSep2.Name = "cmbSep2"
        Me.cmbSep2.Size = New System.Drawing.Size(55, 21)
        Me.cmbSep2.TabIndex = 20
        Me.cmbSep2.Text = "None"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.rtbHelp)
        Me.Panel1.Location = New System.Drawing.Point(10, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(735, 160)
        Me.Panel1.TabIndex = 19
        '
        'rtbHelp
        '
        Me.rtbHelp.BackColor = System.Drawing.SystemColors.Info
        Me.rtbHelp.Location = New System.Drawing.Point(5, 5)
        Me.rtbHelp.Name = "rtbHelp"
        Me.rtbHelp.Size = New System.Drawing.Size(720, 145)
        Me.rtbHelp.TabIndex = 0
        Me.rtbHelp.Text = ""
        '
        'tabLIC
        '
        Me.tabLIC.Controls.Add(Me.btnRunLIC)
        Me.tabLIC.Controls.Add(Me.btnOutLIC)
        Me.tabLIC.Controls.Add(Me.btnInLIC)
        Me.tabLIC.Controls.Add(Me.cmbRulesLIC)
        Me.tabLIC.Controls.Add(Me.txtOutputLIC)
        Me.tabLIC.Controls.Add(Me.txtInputLIC)
        Me.tabLIC.Controls.Add(Me.Label12)
        Me.tabLIC.Controls.Add(Me.Label11)
        Me.tabLIC.Controls.Add(Me.Label10)
        Me.tabLIC.Controls.Add(Me.Panel4)
        Me.tabLIC.Location = New System.Drawing.Point(4, 22)
        Me.tabLIC.Name = "tabLIC"
        Me.tabLIC.Size = New System.Drawing.Size(752, 364)
        Me.tabLIC.TabIndex = 2
        Me.tabLIC.Text = "Inter-Club"
        '
        'btnRunLIC
        '
        Me.btnRunLIC.Location = New System.Drawing.Point(500, 315)
        Me.btnRunLIC.Name = "btnRunLIC"
        Me.btnRunLIC.Size = New System.Drawing.Size(75, 40)
        Me.btnRunLIC.TabIndex = 9
        Me.btnRunLIC.Text = "Run"
        '
        'btnOutLIC
        '
        Me.btnOutLIC.Location = New System.Drawing.Point(500, 275)
        Me.btnOutLIC.Name = "btnOutLIC"
        Me.btnOutLIC.TabIndex = 8
        Me.btnOutLIC.Text = "Browse ..."
        '
        'btnInLIC
        '
        Me.btnInLIC.Location = New System.Drawing.Point(500, 235)
        Me.btnInLIC.Name = "btnInLIC"
        Me.btnInLIC.TabIndex = 7
        Me.btnInLIC.Text = "Browse ..."
        '
        'cmbRulesLIC
        '
        Me.cmbRulesLIC.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmbRulesLIC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbRulesLIC.Items.AddRange(New Object() {"aggff", "ggggg", "kjkkkk"})
        Me.cmbRulesLIC.Location = New System.Drawing.Point(95, 195)
        Me.cmbRulesLIC.Name = "cmbRulesLIC"
        Me.cmbRulesLIC.Size = New System.Drawing.Size(250, 21)
        Me.cmbRulesLIC.TabIndex = 6
        '
        'txtOutputLIC
        '
        Me.txtOutputLIC.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtOutputLIC.Location = New System.Drawing.Point(95, 275)
        Me.txtOutputLIC.Name = "txtOutputLIC"
        Me.txtOutputLIC.Size = New System.Drawing.Size(395, 20)
        Me.txtOutputLIC.TabIndex = 5
        Me.txtOutputLIC.Text = ""
        '
        'txtInputLIC
        '
        Me.txtInputLIC.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtInputLIC.Location = New System.Drawing.Point(95, 235)
        Me.txtInputLIC.Name = "txtInputLIC"
        Me.txtInputLIC.Size = New System.Drawing.Size(395, 20)
        Me.txtInputLIC.TabIndex = 4
        Me.txtInputLIC.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(10, 235)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(85, 20)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Input Folder:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 275)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(85, 20)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Output Folder:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 195)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 20)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Rules:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Info
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.rtbLICHelp)
        Me.Panel4.Location = New System.Drawing.Point(10, 10)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(565, 170)
        Me.Panel4.TabIndex = 0
        '
        'rtbLICHelp
        '
        Me.rtbLICHelp.BackColor = System.Drawing.SystemColors.Info
        Me.rtbLICHelp.Location = New System.Drawing.Point(5, 5)
        Me.rtbLICHelp.Name = "rtbLICHelp"
        Me.rtbLICHelp.Size = New System.Drawing.Size(550, 155)
        Me.rtbLICHelp.TabIndex = 0
        Me.rtbLICHelp.Text = "Completed later"
        '
        'tpLCPU
        '
        Me.tpLCPU.Controls.Add(Me.txtSheet)
        Me.tpLCPU.Controls.Add(Me.Label9)
        Me.tpLCPU.Controls.Add(Me.txtLCPUInputFol)
        Me.tpLCPU.Controls.Add(Me.Label8)
        Me.tpLCPU.Controls.Add(Me.btnInputFolder)
        Me.tpLCPU.Controls.Add(Me.GroupBox1)
        Me.tpLCPU.Controls.Add(Me.txtStartRow)
        Me.tpLCPU.Controls.Add(Me.txtEntryForm)
        Me.tpLCPU.Controls.Add(Me.Label7)
        Me.tpLCPU.Controls.Add(Me.btnEntryForm)
        Me.tpLCPU.Controls.Add(Me.Label4)
        Me.tpLCPU.Controls.Add(Me.btnOutputFolder)
        Me.tpLCPU.Controls.Add(Me.txtLCPUFolder)
        Me.tpLCPU.Controls.Add(Me.txtCodeFile)
        Me.tpLCPU.Controls.Add(Me.Label5)
        Me.tpLCPU.Controls.Add(Me.Label6)
        Me.tpLCPU.Controls.Add(Me.btnBrowseCode)
        Me.tpLCPU.Controls.Add(Me.btnLCPURun)
        Me.tpLCPU.Controls.Add(Me.Panel3)
        Me.tpLCPU.Location = New System.Drawing.Point(4, 22)
        Me.tpLCPU.Name = "tpLCPU"
        Me.tpLCPU.Size = New System.Drawing.Size(752, 364)
        Me.tpLCPU.TabIndex = 1
        Me.tpLCPU.Text = "L&CPU"
        '
        'txtSheet
        '
        Me.txtSheet.Location = New System.Drawing.Point(150, 180)
        Me.txtSheet.Name = "txtSheet"
        Me.txtSheet.Size = New System.Drawing.Size(35, 20)
        Me.txtSheet.TabIndex = 46
        Me.txtSheet.Text = "3"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(100, 180)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 20)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "Sheet:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLCPUInputFol
        '
        Me.txtLCPUInputFol.Location = New System.Drawing.Point(95, 215)
        Me.txtLCPUInputFol.Name = "txtLCPUInputFol"
        Me.txtLCPUInputFol.Size = New System.Drawing.Size(340, 20)
        Me.txtLCPUInputFol.TabIndex = 43
        Me.txtLCPUInputFol.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 215)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(85, 20)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Input Folder:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnInputFolder
        '
        Me.btnInputFolder.Location = New System.Drawing.Point(440, 215)
        Me.btnInputFolder.Name = "btnInputFolder"
        Me.btnInputFolder.Size = New System.Drawing.Size(75, 20)
        Me.btnInputFolder.TabIndex = 44
        Me.btnInputFolder.Text = "Browse ..."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkFileList)
        Me.GroupBox1.Controls.Add(Me.chkEntryForm)
        Me.GroupBox1.Controls.Add(Me.chkCompCodes)
        Me.GroupBox1.Controls.Add(Me.chkClubCodes)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 275)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(195, 70)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Show"
        '
        'chkFileList
        '
        Me.chkFileList.Location = New System.Drawing.Point(105, 40)
        Me.chkFileList.Name = "chkFileList"
        Me.chkFileList.Size = New System.Drawing.Size(85, 24)
        Me.chkFileList.TabIndex = 40
        Me.chkFileList.Text = "File List"
        '
        'chkEntryForm
        '
        Me.chkEntryForm.Location = New System.Drawing.Point(105, 15)
        Me.chkEntryForm.Name = "chkEntryForm"
        Me.chkEntryForm.Size = New System.Drawing.Size(80, 24)
        Me.chkEntryForm.TabIndex = 39
        Me.chkEntryForm.Text = "Entry Form"
        '
        'chkCompCodes
        '
        Me.chkCompCodes.Location = New System.Drawing.Point(10, 15)
        Me.chkCompCodes.Name = "chkCompCodes"
        Me.chkCompCodes.Size = New System.Drawing.Size(95, 24)
        Me.chkCompCodes.TabIndex = 37
        Me.chkCompCodes.Text = "Comp. Codes"
        '
        'chkClubCodes
        '
        Me.chkClubCodes.Location = New System.Drawing.Point(10, 40)
        Me.chkClubCodes.Name = "chkClubCodes"
        Me.chkClubCodes.TabIndex = 38
        Me.chkClubCodes.Text = "Club Codes"
        '
        'txtStartRow
        '
        Me.txtStartRow.Location = New System.Drawing.Point(280, 180)
        Me.txtStartRow.Name = "txtStartRow"
        Me.txtStartRow.Size = New System.Drawing.Size(35, 20)
        Me.txtStartRow.TabIndex = 36
        Me.txtStartRow.Text = "9"
        '
        'txtEntryForm
        '
        Me.txtEntryForm.Location = New System.Drawing.Point(95, 155)
        Me.txtEntryForm.Name = "txtEntryForm"
        Me.txtEntryForm.Size = New System.Drawing.Size(340, 20)
        Me.txtEntryForm.TabIndex = 34
        Me.txtEntryForm.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 155)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 20)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Entry Form File:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnEntryForm
        '
        Me.btnEntryForm.Location = New System.Drawing.Point(440, 155)
        Me.btnEntryForm.Name = "btnEntryForm"
        Me.btnEntryForm.Size = New System.Drawing.Size(75, 20)
        Me.btnEntryForm.TabIndex = 35
        Me.btnEntryForm.Text = "Browse ..."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(215, 180)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 20)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Start Row:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOutputFolder
        '
        Me.btnOutputFolder.Location = New System.Drawing.Point(440, 245)
        Me.btnOutputFolder.Name = "btnOutputFolder"
        Me.btnOutputFolder.Size = New System.Drawing.Size(75, 20)
        Me.btnOutputFolder.TabIndex = 26
        Me.btnOutputFolder.Text = "Browse ..."
        '
        'txtLCPUFolder
        '
        Me.txtLCPUFolder.Location = New System.Drawing.Point(95, 245)
        Me.txtLCPUFolder.Name = "txtLCPUFolder"
        Me.txtLCPUFolder.Size = New System.Drawing.Size(340, 20)
        Me.txtLCPUFolder.TabIndex = 24
        Me.txtLCPUFolder.Text = ""
        '
        'txtCodeFile
        '
        Me.txtCodeFile.Location = New System.Drawing.Point(95, 125)
        Me.txtCodeFile.Name = "txtCodeFile"
        Me.txtCodeFile.Size = New System.Drawing.Size(340, 20)
        Me.txtCodeFile.TabIndex = 23
        Me.txtCodeFile.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 245)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 20)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Output Folder:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 125)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 20)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Code File:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBrowseCode
        '
        Me.btnBrowseCode.Location = New System.Drawing.Point(440, 125)
        Me.btnBrowseCode.Name = "btnBrowseCode"
        Me.btnBrowseCode.Size = New System.Drawing.Size(75, 20)
        Me.btnBrowseCode.TabIndex = 25
        Me.btnBrowseCode.Text = "Browse ..."
        '
        'btnLCPURun
        '
        Me.btnLCPURun.Location = New System.Drawing.Point(440, 295)
        Me.btnLCPURun.Name = "btnLCPURun"
        Me.btnLCPURun.Size = New System.Drawing.Size(75, 40)
        Me.btnLCPURun.TabIndex = 31
        Me.btnLCPURun.Text = "Run"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.SystemColors.Info
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.rtbLCPUHelp)
        Me.Panel3.Location = New System.Drawing.Point(10, 10)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(730, 105)
        Me.Panel3.TabIndex = 20
        '
        'rtbLCPUHelp
        '
        Me.rtbLCPUHelp.BackColor = System.Drawing.SystemColors.Info
        Me.rtbLCPUHelp.Location = New System.Drawing.Point(5, 5)
        Me.rtbLCPUHelp.Name = "rtbLCPUHelp"
        Me.rtbLCPUHelp.Size = New System.Drawing.Size(490, 90)
        Me.rtbLCPUHelp.TabIndex = 0
        Me.rtbLCPUHelp.Text = ""
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Info
        Me.Panel2.Controls.Add(Me.lblHelp)
        Me.Panel2.Location = New System.Drawing.Point(10, 10)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(760, 60)
        Me.Panel2.TabIndex = 20
        '
        'lblHelp
        '
        Me.lblHelp.Location = New System.Drawing.Point(5, 5)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(745, 50)
        Me.lblHelp.TabIndex = 0
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(779, 476)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.tcMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ElteNix Organiser"
        Me.tcMain.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tabLIC.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.tpLCPU.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
