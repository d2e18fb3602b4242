<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Step0 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.OCx64_Logo = New System.Windows.Forms.PictureBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lang = New System.Windows.Forms.Label()
        Me.marginCalc = New System.Windows.Forms.Label()
        Me.focusPanel = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Step2 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Step1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.border_bottom = New System.Windows.Forms.PictureBox()
        Me.border_left = New System.Windows.Forms.PictureBox()
        Me.border_right = New System.Windows.Forms.PictureBox()
        Me.border_top = New System.Windows.Forms.PictureBox()
        Me.closeDisabled = New System.Windows.Forms.PictureBox()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.closeEnabled = New System.Windows.Forms.Panel()
        Me.Step0.SuspendLayout()
        CType(Me.OCx64_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Step2.SuspendLayout()
        Me.Step1.SuspendLayout()
        CType(Me.border_bottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.border_left, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.border_right, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.border_top, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.closeDisabled, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.ForeColor = System.Drawing.Color.White
        Me.CheckBox2.Location = New System.Drawing.Point(1, 421)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(165, 20)
        Me.CheckBox2.TabIndex = 13
        Me.CheckBox2.Text = "Kaminfeuer jetzt starten"
        Me.CheckBox2.UseVisualStyleBackColor = True
        Me.CheckBox2.Visible = False
        '
        'Step0
        '
        Me.Step0.Controls.Add(Me.Label12)
        Me.Step0.Controls.Add(Me.LinkLabel4)
        Me.Step0.Controls.Add(Me.Label13)
        Me.Step0.Controls.Add(Me.OCx64_Logo)
        Me.Step0.Controls.Add(Me.Label11)
        Me.Step0.Controls.Add(Me.Label10)
        Me.Step0.Controls.Add(Me.RadioButton1)
        Me.Step0.Controls.Add(Me.Label7)
        Me.Step0.Location = New System.Drawing.Point(24, 21)
        Me.Step0.Margin = New System.Windows.Forms.Padding(4)
        Me.Step0.Name = "Step0"
        Me.Step0.Size = New System.Drawing.Size(944, 453)
        Me.Step0.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(445, 437)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(282, 16)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Mit dem Klick auf ""Weiter"" stimmen Sie unserer"
        '
        'LinkLabel4
        '
        Me.LinkLabel4.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.LinkColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LinkLabel4.Location = New System.Drawing.Point(759, 437)
        Me.LinkLabel4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(136, 16)
        Me.LinkLabel4.TabIndex = 11
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Datenschutzerklärung"
        Me.LinkLabel4.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(903, 437)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 16)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "zu."
        '
        'OCx64_Logo
        '
        Me.OCx64_Logo.Image = CType(resources.GetObject("OCx64_Logo.Image"), System.Drawing.Image)
        Me.OCx64_Logo.Location = New System.Drawing.Point(21, 126)
        Me.OCx64_Logo.Margin = New System.Windows.Forms.Padding(4)
        Me.OCx64_Logo.Name = "OCx64_Logo"
        Me.OCx64_Logo.Size = New System.Drawing.Size(415, 283)
        Me.OCx64_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.OCx64_Logo.TabIndex = 9
        Me.OCx64_Logo.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(-1, 66)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(226, 16)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Wählen Sie ""Weiter"", um fortzufahren."
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(-1, 39)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(554, 16)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Herzlich Willkommen zum Installationsprogramm von ""Kaminfeuer Comprehensive Editio" & _
    "n 5""."
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(-400, -369)
        Me.RadioButton1.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(65, 20)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Focus"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(-4, 0)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(462, 32)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Kaminfeuer Comprehensive Edition 5"
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel2.Location = New System.Drawing.Point(915, 21)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(53, 44)
        Me.Panel2.TabIndex = 32
        '
        'lang
        '
        Me.lang.AutoSize = True
        Me.lang.ForeColor = System.Drawing.Color.White
        Me.lang.Location = New System.Drawing.Point(391, 501)
        Me.lang.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lang.Name = "lang"
        Me.lang.Size = New System.Drawing.Size(14, 16)
        Me.lang.TabIndex = 19
        Me.lang.Text = "0"
        Me.lang.Visible = False
        '
        'marginCalc
        '
        Me.marginCalc.Location = New System.Drawing.Point(483, 529)
        Me.marginCalc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.marginCalc.Name = "marginCalc"
        Me.marginCalc.Size = New System.Drawing.Size(4, 31)
        Me.marginCalc.TabIndex = 20
        Me.marginCalc.Visible = False
        '
        'focusPanel
        '
        Me.focusPanel.Location = New System.Drawing.Point(531, 311)
        Me.focusPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.focusPanel.Name = "focusPanel"
        Me.focusPanel.Size = New System.Drawing.Size(21, 23)
        Me.focusPanel.TabIndex = 8
        Me.focusPanel.TabStop = True
        Me.focusPanel.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(-4, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(462, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Kaminfeuer Comprehensive Edition 5"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.DetectUrls = False
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.ForeColor = System.Drawing.Color.White
        Me.RichTextBox1.Location = New System.Drawing.Point(3, 2)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.RichTextBox1.Size = New System.Drawing.Size(931, 334)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.ForeColor = System.Drawing.Color.White
        Me.CheckBox1.Location = New System.Drawing.Point(3, 425)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(271, 20)
        Me.CheckBox1.TabIndex = 1
        Me.CheckBox1.Text = "Ich akzeptiere die Nutzungsbedingungen"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(-3, 39)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(462, 32)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Lesen Sie den nachfolgenden Endbenutzer-Lizenzvertrag aufmerksam durch." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sie m" & _
    "üssen ihn akzeptieren, um mit der Installation fortfahren zu können:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Location = New System.Drawing.Point(3, 78)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel1.Size = New System.Drawing.Size(939, 340)
        Me.Panel1.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel3.Controls.Add(Me.RichTextBox1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(1, 1)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel3.Size = New System.Drawing.Size(937, 338)
        Me.Panel3.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(861, 498)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(107, 32)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "Weiter"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(-667, -615)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(107, 32)
        Me.Button1.TabIndex = 14
        Me.Button1.TabStop = False
        Me.Button1.Text = "Abbrechen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Step2
        '
        Me.Step2.Controls.Add(Me.Label4)
        Me.Step2.Controls.Add(Me.Label3)
        Me.Step2.Controls.Add(Me.CheckBox3)
        Me.Step2.Controls.Add(Me.CheckBox2)
        Me.Step2.Controls.Add(Me.focusPanel)
        Me.Step2.Controls.Add(Me.ProgressBar1)
        Me.Step2.Controls.Add(Me.Label5)
        Me.Step2.Controls.Add(Me.Label6)
        Me.Step2.Location = New System.Drawing.Point(24, 21)
        Me.Step2.Margin = New System.Windows.Forms.Padding(4)
        Me.Step2.Name = "Step2"
        Me.Step2.Size = New System.Drawing.Size(944, 446)
        Me.Step2.TabIndex = 17
        Me.Step2.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(-1, 362)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(484, 16)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Lesen Sie die Dokumentation, um sich mit dieser Anwendung vertraut zu machen."
        Me.Label4.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(-1, 66)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(253, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Bitte haben Sie einen Augenblick Geduld."
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.ForeColor = System.Drawing.Color.White
        Me.CheckBox3.Location = New System.Drawing.Point(1, 396)
        Me.CheckBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(592, 20)
        Me.CheckBox3.TabIndex = 11
        Me.CheckBox3.Text = "Kaminfeuer zur Liste der Bildschirmschoner hinzufügen (erfordert einmalig Administ" & _
    "rator-Rechte)"
        Me.CheckBox3.UseVisualStyleBackColor = True
        Me.CheckBox3.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 94)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(4)
        Me.ProgressBar1.Maximum = 200
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(939, 27)
        Me.ProgressBar1.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(-1, 39)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(191, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Die Anwendung wird installiert –"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(-4, 0)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(462, 32)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Kaminfeuer Comprehensive Edition 5"
        '
        'Step1
        '
        Me.Step1.Controls.Add(Me.CheckBox1)
        Me.Step1.Controls.Add(Me.Label1)
        Me.Step1.Controls.Add(Me.Label2)
        Me.Step1.Controls.Add(Me.Panel1)
        Me.Step1.Location = New System.Drawing.Point(24, 21)
        Me.Step1.Margin = New System.Windows.Forms.Padding(4)
        Me.Step1.Name = "Step1"
        Me.Step1.Size = New System.Drawing.Size(944, 453)
        Me.Step1.TabIndex = 13
        Me.Step1.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(188, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(24, 507)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 16)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Version 5.4"
        '
        'Timer1
        '
        Me.Timer1.Interval = 5500
        '
        'Timer2
        '
        Me.Timer2.Interval = 1750
        '
        'border_bottom
        '
        Me.border_bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.border_bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.border_bottom.Location = New System.Drawing.Point(0, 553)
        Me.border_bottom.Margin = New System.Windows.Forms.Padding(4)
        Me.border_bottom.Name = "border_bottom"
        Me.border_bottom.Size = New System.Drawing.Size(992, 1)
        Me.border_bottom.TabIndex = 21
        Me.border_bottom.TabStop = False
        '
        'border_left
        '
        Me.border_left.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.border_left.Dock = System.Windows.Forms.DockStyle.Left
        Me.border_left.Location = New System.Drawing.Point(0, 0)
        Me.border_left.Margin = New System.Windows.Forms.Padding(4)
        Me.border_left.Name = "border_left"
        Me.border_left.Size = New System.Drawing.Size(1, 553)
        Me.border_left.TabIndex = 22
        Me.border_left.TabStop = False
        '
        'border_right
        '
        Me.border_right.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.border_right.Dock = System.Windows.Forms.DockStyle.Right
        Me.border_right.Location = New System.Drawing.Point(991, 0)
        Me.border_right.Margin = New System.Windows.Forms.Padding(4)
        Me.border_right.Name = "border_right"
        Me.border_right.Size = New System.Drawing.Size(1, 553)
        Me.border_right.TabIndex = 23
        Me.border_right.TabStop = False
        '
        'border_top
        '
        Me.border_top.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.border_top.Dock = System.Windows.Forms.DockStyle.Top
        Me.border_top.Location = New System.Drawing.Point(1, 0)
        Me.border_top.Margin = New System.Windows.Forms.Padding(4)
        Me.border_top.Name = "border_top"
        Me.border_top.Size = New System.Drawing.Size(990, 1)
        Me.border_top.TabIndex = 24
        Me.border_top.TabStop = False
        '
        'closeDisabled
        '
        Me.closeDisabled.Image = CType(resources.GetObject("closeDisabled.Image"), System.Drawing.Image)
        Me.closeDisabled.Location = New System.Drawing.Point(517, 487)
        Me.closeDisabled.Margin = New System.Windows.Forms.Padding(4)
        Me.closeDisabled.Name = "closeDisabled"
        Me.closeDisabled.Size = New System.Drawing.Size(57, 42)
        Me.closeDisabled.TabIndex = 33
        Me.closeDisabled.TabStop = False
        Me.closeDisabled.Visible = False
        '
        'Timer3
        '
        Me.Timer3.Interval = 1
        '
        'Timer4
        '
        Me.Timer4.Interval = 500
        '
        'Timer5
        '
        Me.Timer5.Interval = 15
        '
        'closeEnabled
        '
        Me.closeEnabled.BackgroundImage = CType(resources.GetObject("closeEnabled.BackgroundImage"), System.Drawing.Image)
        Me.closeEnabled.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.closeEnabled.Location = New System.Drawing.Point(582, 487)
        Me.closeEnabled.Margin = New System.Windows.Forms.Padding(4)
        Me.closeEnabled.Name = "closeEnabled"
        Me.closeEnabled.Size = New System.Drawing.Size(53, 44)
        Me.closeEnabled.TabIndex = 34
        Me.closeEnabled.Visible = False
        '
        'Form1
        '
        Me.AcceptButton = Me.Button2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(992, 554)
        Me.Controls.Add(Me.closeEnabled)
        Me.Controls.Add(Me.closeDisabled)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.border_top)
        Me.Controls.Add(Me.border_right)
        Me.Controls.Add(Me.border_left)
        Me.Controls.Add(Me.border_bottom)
        Me.Controls.Add(Me.lang)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.marginCalc)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Step0)
        Me.Controls.Add(Me.Step2)
        Me.Controls.Add(Me.Step1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kaminfeuer Comprehensive Edition 5 – Setup"
        Me.TopMost = True
        Me.Step0.ResumeLayout(False)
        Me.Step0.PerformLayout()
        CType(Me.OCx64_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Step2.ResumeLayout(False)
        Me.Step2.PerformLayout()
        Me.Step1.ResumeLayout(False)
        Me.Step1.PerformLayout()
        CType(Me.border_bottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.border_left, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.border_right, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.border_top, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.closeDisabled, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Step0 As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents OCx64_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lang As System.Windows.Forms.Label
    Friend WithEvents marginCalc As System.Windows.Forms.Label
    Friend WithEvents focusPanel As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Step2 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Step1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents border_bottom As System.Windows.Forms.PictureBox
    Friend WithEvents border_left As System.Windows.Forms.PictureBox
    Friend WithEvents border_right As System.Windows.Forms.PictureBox
    Friend WithEvents border_top As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents closeDisabled As System.Windows.Forms.PictureBox
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents closeEnabled As System.Windows.Forms.Panel

End Class
