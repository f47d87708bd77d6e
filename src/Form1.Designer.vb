Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Reconnect = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button39 = New System.Windows.Forms.Button()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.Button41 = New System.Windows.Forms.Button()
        Me.Button42 = New System.Windows.Forms.Button()
        Me.Button43 = New System.Windows.Forms.Button()
        Me.Button44 = New System.Windows.Forms.Button()
        Me.Button45 = New System.Windows.Forms.Button()
        Me.Button46 = New System.Windows.Forms.Button()
        Me.Button47 = New System.Windows.Forms.Button()
        Me.Button48 = New System.Windows.Forms.Button()
        Me.PanelAyar = New System.Windows.Forms.Panel()
        Me.LabelAyarBaslik = New System.Windows.Forms.Label()
        Me.ButtonAyarDiyotKal = New System.Windows.Forms.Button()
        Me.ButtonAyarB4 = New System.Windows.Forms.Button()
        Me.ButtonAyarB5 = New System.Windows.Forms.Button()
        Me.ButtonAyarB6 = New System.Windows.Forms.Button()
        Me.ButtonAyarKapat = New System.Windows.Forms.Button()
        Me.ButtonAyarOkumaModu = New System.Windows.Forms.Button()
        Me.ButtonAyarVoltKal = New System.Windows.Forms.Button()
        Me.PanelVoltKal = New System.Windows.Forms.Panel()
        Me.LabelVoltKalTitle = New System.Windows.Forms.Label()
        Me.LabelVoltKalVal = New System.Windows.Forms.Label()
        Me.ButtonVoltKalUp = New System.Windows.Forms.Button()
        Me.ButtonVoltKalDown = New System.Windows.Forms.Button()
        Me.ButtonVoltKalSave = New System.Windows.Forms.Button()
        Me.ButtonVoltKalClose = New System.Windows.Forms.Button()
        Me.ButtonVoltKalReset = New System.Windows.Forms.Button()
        Me.PanelOkuma = New System.Windows.Forms.Panel()
        Me.LabelOkumaTitle = New System.Windows.Forms.Label()
        Me.ButtonOkumaSurekli = New System.Windows.Forms.Button()
        Me.ButtonOkuma1Kere = New System.Windows.Forms.Button()
        Me.ButtonOkumaKapat = New System.Windows.Forms.Button()
        Me.LabelOkumaAlt = New System.Windows.Forms.Label()
        Me.LabelSesAlt = New System.Windows.Forms.Label()
        Me.ButtonSesAcik = New System.Windows.Forms.Button()
        Me.ButtonSesKapali = New System.Windows.Forms.Button()
        Me.PanelDil = New System.Windows.Forms.Panel()
        Me.LabelDilTitle = New System.Windows.Forms.Label()
        Me.ButtonDilTR = New System.Windows.Forms.Button()
        Me.ButtonDilEN = New System.Windows.Forms.Button()
        Me.ButtonDilKapat = New System.Windows.Forms.Button()
        Me.PanelDiyot = New System.Windows.Forms.Panel()
        Me.LabelDiyotTitle = New System.Windows.Forms.Label()
        Me.LabelDiyotVal = New System.Windows.Forms.Label()
        Me.ButtonDiyotUp = New System.Windows.Forms.Button()
        Me.ButtonDiyotDown = New System.Windows.Forms.Button()
        Me.ButtonDiyotSave = New System.Windows.Forms.Button()
        Me.ButtonDiyotClose = New System.Windows.Forms.Button()
        Me.ButtonDiyotReset = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.PanelVoltKal.SuspendLayout()
        Me.PanelAyar.SuspendLayout()
        Me.PanelDiyot.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'Timer_Reconnect
        '
        Me.Timer_Reconnect.Interval = 1000
        Me.Timer_Reconnect.Enabled = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 2500
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 23.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(4, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(413, 60)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "-----"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.4!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Aqua
        Me.Label2.Location = New System.Drawing.Point(4, 25)
        Me.Label2.Visible = False
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(413, 60)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = ""
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(4, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(413, 31)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "-----"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Button1.Location = New System.Drawing.Point(0, 131)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 25)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "DYT"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.SteelBlue
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Button2.Location = New System.Drawing.Point(280, 131)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(70, 25)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "K.E"
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Visible = True
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.SteelBlue
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Button3.Location = New System.Drawing.Point(70, 131)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(70, 25)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "VLT"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.SteelBlue
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Button4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Button4.Location = New System.Drawing.Point(210, 131)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(70, 25)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "KART"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.SteelBlue
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Button5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Button5.Location = New System.Drawing.Point(356, 131)
        Me.Button5.Visible = False
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(59, 25)
        Me.Button5.TabIndex = 5
        Me.Button5.Text = "ENG"
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.SteelBlue
        Me.Button11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button11.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Button11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Button11.Location = New System.Drawing.Point(140, 131)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(70, 25)
        Me.Button11.TabIndex = 21
        Me.Button11.Text = "CIC"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.SteelBlue
        Me.Button12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button12.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Button12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Button12.Location = New System.Drawing.Point(350, 131)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(70, 25)
        Me.Button12.TabIndex = 22
        Me.Button12.Text = "⚙"
        Me.Button12.UseVisualStyleBackColor = False
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button13.ForeColor = System.Drawing.Color.White
        Me.Button13.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button13.Location = New System.Drawing.Point(2, 166)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(137, 25)
        Me.Button13.TabIndex = 30
        Me.Button13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button13.Text = "IPH-X (I)"
        Me.Button13.Visible = False
        Me.Button13.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button13.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button13.UseVisualStyleBackColor = False
        '
        'Button14
        '
        Me.Button14.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button14.ForeColor = System.Drawing.Color.White
        Me.Button14.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button14.Location = New System.Drawing.Point(141, 166)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(137, 25)
        Me.Button14.TabIndex = 31
        Me.Button14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button14.Text = "IPH-X (Q)"
        Me.Button14.Visible = False
        Me.Button14.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button14.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button14.UseVisualStyleBackColor = False
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button15.ForeColor = System.Drawing.Color.White
        Me.Button15.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button15.Location = New System.Drawing.Point(280, 166)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(137, 25)
        Me.Button15.TabIndex = 32
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button15.Text = "IPH-XR"
        Me.Button15.Visible = False
        Me.Button15.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button15.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button15.UseVisualStyleBackColor = False
        '
        'Button16
        '
        Me.Button16.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button16.ForeColor = System.Drawing.Color.White
        Me.Button16.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button16.Location = New System.Drawing.Point(2, 191)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(137, 25)
        Me.Button16.TabIndex = 33
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button16.Text = "IPH-XS"
        Me.Button16.Visible = False
        Me.Button16.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button16.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button16.UseVisualStyleBackColor = False
        '
        'Button17
        '
        Me.Button17.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button17.ForeColor = System.Drawing.Color.White
        Me.Button17.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button17.Location = New System.Drawing.Point(141, 191)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(137, 25)
        Me.Button17.TabIndex = 34
        Me.Button17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button17.Text = "IPH-XS MAX"
        Me.Button17.Visible = False
        Me.Button17.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button17.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button17.UseVisualStyleBackColor = False
        '
        'Button18
        '
        Me.Button18.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button18.ForeColor = System.Drawing.Color.White
        Me.Button18.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button18.Location = New System.Drawing.Point(280, 191)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(137, 25)
        Me.Button18.TabIndex = 35
        Me.Button18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button18.Text = "IPH-11"
        Me.Button18.Visible = False
        Me.Button18.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button18.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button18.UseVisualStyleBackColor = False
        '
        'Button19
        '
        Me.Button19.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button19.ForeColor = System.Drawing.Color.White
        Me.Button19.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button19.Location = New System.Drawing.Point(2, 216)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(137, 25)
        Me.Button19.TabIndex = 36
        Me.Button19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button19.Text = "IPH-11 PRO"
        Me.Button19.Visible = False
        Me.Button19.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button19.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button19.UseVisualStyleBackColor = False
        '
        'Button20
        '
        Me.Button20.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button20.ForeColor = System.Drawing.Color.White
        Me.Button20.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button20.Location = New System.Drawing.Point(141, 216)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(137, 25)
        Me.Button20.TabIndex = 37
        Me.Button20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button20.Text = "IPH-11 PRO MAX"
        Me.Button20.Visible = False
        Me.Button20.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button20.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button20.UseVisualStyleBackColor = False
        '
        'Button21
        '
        Me.Button21.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button21.ForeColor = System.Drawing.Color.White
        Me.Button21.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button21.Location = New System.Drawing.Point(280, 216)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(137, 25)
        Me.Button21.TabIndex = 38
        Me.Button21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button21.Text = "IPH-12"
        Me.Button21.Visible = False
        Me.Button21.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button21.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button21.UseVisualStyleBackColor = False
        '
        'Button22
        '
        Me.Button22.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button22.ForeColor = System.Drawing.Color.White
        Me.Button22.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button22.Location = New System.Drawing.Point(2, 241)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(137, 25)
        Me.Button22.TabIndex = 39
        Me.Button22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button22.Text = "IPH-12 MINI"
        Me.Button22.Visible = False
        Me.Button22.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button22.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button22.UseVisualStyleBackColor = False
        '
        'Button23
        '
        Me.Button23.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button23.ForeColor = System.Drawing.Color.White
        Me.Button23.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button23.Location = New System.Drawing.Point(141, 241)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(137, 25)
        Me.Button23.TabIndex = 40
        Me.Button23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button23.Text = "IPH-12 PRO"
        Me.Button23.Visible = False
        Me.Button23.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button23.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button23.UseVisualStyleBackColor = False
        '
        'Button24
        '
        Me.Button24.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button24.ForeColor = System.Drawing.Color.White
        Me.Button24.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button24.Location = New System.Drawing.Point(280, 241)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(137, 25)
        Me.Button24.TabIndex = 41
        Me.Button24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button24.Text = "IPH-12 PRO MAX"
        Me.Button24.Visible = False
        Me.Button24.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button24.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button24.UseVisualStyleBackColor = False
        '
        'Button25
        '
        Me.Button25.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button25.ForeColor = System.Drawing.Color.White
        Me.Button25.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button25.Location = New System.Drawing.Point(2, 266)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(137, 25)
        Me.Button25.TabIndex = 42
        Me.Button25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button25.Text = "IPH-13 MINI"
        Me.Button25.Visible = False
        Me.Button25.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button25.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button25.UseVisualStyleBackColor = False
        '
        'Button26
        '
        Me.Button26.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button26.ForeColor = System.Drawing.Color.White
        Me.Button26.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button26.Location = New System.Drawing.Point(141, 266)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(137, 25)
        Me.Button26.TabIndex = 43
        Me.Button26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button26.Text = "IPH-13"
        Me.Button26.Visible = False
        Me.Button26.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button26.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button26.UseVisualStyleBackColor = False
        '
        'Button27
        '
        Me.Button27.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button27.ForeColor = System.Drawing.Color.White
        Me.Button27.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button27.Location = New System.Drawing.Point(280, 266)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(137, 25)
        Me.Button27.TabIndex = 44
        Me.Button27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button27.Text = "IPH-13 PRO"
        Me.Button27.Visible = False
        Me.Button27.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button27.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button27.UseVisualStyleBackColor = False
        '
        'Button28
        '
        Me.Button28.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button28.ForeColor = System.Drawing.Color.White
        Me.Button28.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button28.Location = New System.Drawing.Point(2, 291)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(137, 25)
        Me.Button28.TabIndex = 45
        Me.Button28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button28.Text = "IPH-13 PRO MAX"
        Me.Button28.Visible = False
        Me.Button28.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button28.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button28.UseVisualStyleBackColor = False
        '
        'Button29
        '
        Me.Button29.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button29.ForeColor = System.Drawing.Color.White
        Me.Button29.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button29.Location = New System.Drawing.Point(141, 291)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(137, 25)
        Me.Button29.TabIndex = 46
        Me.Button29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button29.Text = "IPH-14"
        Me.Button29.Visible = False
        Me.Button29.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button29.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button29.UseVisualStyleBackColor = False
        '
        'Button30
        '
        Me.Button30.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button30.ForeColor = System.Drawing.Color.White
        Me.Button30.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button30.Location = New System.Drawing.Point(280, 291)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(137, 25)
        Me.Button30.TabIndex = 47
        Me.Button30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button30.Text = "IPH-14 PLUS"
        Me.Button30.Visible = False
        Me.Button30.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button30.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button30.UseVisualStyleBackColor = False
        '
        'Button31
        '
        Me.Button31.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button31.ForeColor = System.Drawing.Color.White
        Me.Button31.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button31.Location = New System.Drawing.Point(2, 316)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(137, 25)
        Me.Button31.TabIndex = 70
        Me.Button31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button31.Text = "IPH-14 PRO"
        Me.Button31.Visible = False
        Me.Button31.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button31.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button31.UseVisualStyleBackColor = False
        '
        'Button32
        '
        Me.Button32.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button32.ForeColor = System.Drawing.Color.White
        Me.Button32.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button32.Location = New System.Drawing.Point(141, 316)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(137, 25)
        Me.Button32.TabIndex = 71
        Me.Button32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button32.Text = "IPH-14 PRO MAX"
        Me.Button32.Visible = False
        Me.Button32.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button32.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button32.UseVisualStyleBackColor = False
        '
        'Button33
        '
        Me.Button33.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button33.ForeColor = System.Drawing.Color.White
        Me.Button33.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button33.Location = New System.Drawing.Point(280, 316)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(137, 25)
        Me.Button33.TabIndex = 72
        Me.Button33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button33.Text = "IPH-15"
        Me.Button33.Visible = False
        Me.Button33.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button33.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button33.UseVisualStyleBackColor = False
        '
        'Button34
        '
        Me.Button34.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button34.ForeColor = System.Drawing.Color.White
        Me.Button34.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button34.Location = New System.Drawing.Point(2, 341)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(137, 25)
        Me.Button34.TabIndex = 73
        Me.Button34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button34.Text = "IPH-15 PLUS"
        Me.Button34.Visible = False
        Me.Button34.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button34.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button34.UseVisualStyleBackColor = False
        '
        'Button35
        '
        Me.Button35.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button35.ForeColor = System.Drawing.Color.White
        Me.Button35.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button35.Location = New System.Drawing.Point(141, 341)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(137, 25)
        Me.Button35.TabIndex = 74
        Me.Button35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button35.Text = "IPH-15 PRO"
        Me.Button35.Visible = False
        Me.Button35.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button35.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button35.UseVisualStyleBackColor = False
        '
        'Button36
        '
        Me.Button36.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button36.ForeColor = System.Drawing.Color.White
        Me.Button36.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button36.Location = New System.Drawing.Point(280, 341)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(137, 25)
        Me.Button36.TabIndex = 75
        Me.Button36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button36.Text = "IPH-15 PRO MAX"
        Me.Button36.Visible = False
        Me.Button36.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button36.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button36.UseVisualStyleBackColor = False
        '
        'Button37
        '
        Me.Button37.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button37.ForeColor = System.Drawing.Color.White
        Me.Button37.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button37.Location = New System.Drawing.Point(2, 366)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(137, 25)
        Me.Button37.TabIndex = 76
        Me.Button37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button37.Text = "IPH-16"
        Me.Button37.Visible = False
        Me.Button37.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button37.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button37.UseVisualStyleBackColor = False
        '
        'Button38
        '
        Me.Button38.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button38.ForeColor = System.Drawing.Color.White
        Me.Button38.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button38.Location = New System.Drawing.Point(141, 366)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(137, 25)
        Me.Button38.TabIndex = 77
        Me.Button38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button38.Text = "IPH-16 PLUS"
        Me.Button38.Visible = False
        Me.Button38.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button38.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button38.UseVisualStyleBackColor = False
        '
        'Button39
        '
        Me.Button39.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button39.ForeColor = System.Drawing.Color.White
        Me.Button39.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button39.Location = New System.Drawing.Point(280, 366)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(137, 25)
        Me.Button39.TabIndex = 78
        Me.Button39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button39.Text = "IPH-16 PRO"
        Me.Button39.Visible = False
        Me.Button39.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button39.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button39.UseVisualStyleBackColor = False
        '
        'Button40
        '
        Me.Button40.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button40.ForeColor = System.Drawing.Color.White
        Me.Button40.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button40.Location = New System.Drawing.Point(2, 391)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(137, 25)
        Me.Button40.TabIndex = 79
        Me.Button40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button40.Text = "IPH-16 PRO MAX"
        Me.Button40.Visible = False
        Me.Button40.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button40.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button40.UseVisualStyleBackColor = False
        '
        'Button41
        '
        Me.Button41.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button41.ForeColor = System.Drawing.Color.White
        Me.Button41.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button41.Location = New System.Drawing.Point(141, 391)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(137, 25)
        Me.Button41.TabIndex = 80
        Me.Button41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button41.Text = "IPH-17"
        Me.Button41.Visible = False
        Me.Button41.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button41.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button41.UseVisualStyleBackColor = False
        '
        'Button42
        '
        Me.Button42.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button42.ForeColor = System.Drawing.Color.White
        Me.Button42.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button42.Location = New System.Drawing.Point(280, 391)
        Me.Button42.Name = "Button42"
        Me.Button42.Size = New System.Drawing.Size(137, 25)
        Me.Button42.TabIndex = 81
        Me.Button42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button42.Text = "IPH-17 PRO"
        Me.Button42.Visible = False
        Me.Button42.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button42.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button42.UseVisualStyleBackColor = False
        '
        'Button43
        '
        Me.Button43.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button43.ForeColor = System.Drawing.Color.White
        Me.Button43.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button43.Location = New System.Drawing.Point(2, 416)
        Me.Button43.Name = "Button43"
        Me.Button43.Size = New System.Drawing.Size(137, 25)
        Me.Button43.TabIndex = 82
        Me.Button43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button43.Text = "IPH-17 PRO MAX"
        Me.Button43.Visible = False
        Me.Button43.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button43.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button43.UseVisualStyleBackColor = False
        '
        'Button44
        '
        Me.Button44.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button44.ForeColor = System.Drawing.Color.White
        Me.Button44.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button44.Location = New System.Drawing.Point(141, 416)
        Me.Button44.Name = "Button44"
        Me.Button44.Size = New System.Drawing.Size(137, 25)
        Me.Button44.TabIndex = 83
        Me.Button44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button44.Text = "IPH-17 AIR"
        Me.Button44.Visible = False
        Me.Button44.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button44.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button44.UseVisualStyleBackColor = False
        '
        'Button45
        '
        Me.Button45.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button45.ForeColor = System.Drawing.Color.White
        Me.Button45.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button45.Location = New System.Drawing.Point(280, 416)
        Me.Button45.Name = "Button45"
        Me.Button45.Size = New System.Drawing.Size(137, 25)
        Me.Button45.TabIndex = 84
        Me.Button45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button45.Text = ""
        Me.Button45.Visible = False
        Me.Button45.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button45.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button45.UseVisualStyleBackColor = False
        '
        'Button46
        '
        Me.Button46.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button46.ForeColor = System.Drawing.Color.White
        Me.Button46.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button46.Location = New System.Drawing.Point(2, 441)
        Me.Button46.Name = "Button46"
        Me.Button46.Size = New System.Drawing.Size(137, 25)
        Me.Button46.TabIndex = 85
        Me.Button46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button46.Text = ""
        Me.Button46.Visible = False
        Me.Button46.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button46.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button46.UseVisualStyleBackColor = False
        '
        'Button47
        '
        Me.Button47.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button47.ForeColor = System.Drawing.Color.White
        Me.Button47.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button47.Location = New System.Drawing.Point(141, 441)
        Me.Button47.Name = "Button47"
        Me.Button47.Size = New System.Drawing.Size(137, 25)
        Me.Button47.TabIndex = 86
        Me.Button47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button47.Text = ""
        Me.Button47.Visible = False
        Me.Button47.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button47.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button47.UseVisualStyleBackColor = False
        '
        'Button48
        '
        Me.Button48.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Button48.ForeColor = System.Drawing.Color.White
        Me.Button48.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold)
        Me.Button48.Location = New System.Drawing.Point(280, 441)
        Me.Button48.Name = "Button48"
        Me.Button48.Size = New System.Drawing.Size(137, 25)
        Me.Button48.TabIndex = 87
        Me.Button48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Button48.Text = ""
        Me.Button48.Visible = False
        Me.Button48.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.Button48.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.Button48.UseVisualStyleBackColor = False
        '
        'PanelVoltKal
        '
        Me.PanelVoltKal.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.PanelVoltKal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelVoltKal.Controls.Add(Me.ButtonVoltKalReset)
        Me.PanelVoltKal.Controls.Add(Me.ButtonVoltKalClose)
        Me.PanelVoltKal.Controls.Add(Me.ButtonVoltKalSave)
        Me.PanelVoltKal.Controls.Add(Me.ButtonVoltKalDown)
        Me.PanelVoltKal.Controls.Add(Me.ButtonVoltKalUp)
        Me.PanelVoltKal.Controls.Add(Me.LabelVoltKalVal)
        Me.PanelVoltKal.Controls.Add(Me.LabelVoltKalTitle)
        Me.PanelVoltKal.Location = New System.Drawing.Point(4, 409)
        Me.PanelVoltKal.Name = "PanelVoltKal"
        Me.PanelVoltKal.Size = New System.Drawing.Size(413, 244)
        Me.PanelVoltKal.TabIndex = 51
        Me.PanelVoltKal.Visible = False
        '
        'LabelVoltKalTitle
        '
        Me.LabelVoltKalTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelVoltKalTitle.ForeColor = System.Drawing.Color.Aqua
        Me.LabelVoltKalTitle.Location = New System.Drawing.Point(0, 7)
        Me.LabelVoltKalTitle.Name = "LabelVoltKalTitle"
        Me.LabelVoltKalTitle.Size = New System.Drawing.Size(413, 29)
        Me.LabelVoltKalTitle.Text = "VOLT KALIBRASYON"
        Me.LabelVoltKalTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelVoltKalVal
        '
        Me.LabelVoltKalVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.4!, System.Drawing.FontStyle.Bold)
        Me.LabelVoltKalVal.ForeColor = System.Drawing.Color.Yellow
        Me.LabelVoltKalVal.Location = New System.Drawing.Point(128, 43)
        Me.LabelVoltKalVal.Name = "LabelVoltKalVal"
        Me.LabelVoltKalVal.Size = New System.Drawing.Size(156, 48)
        Me.LabelVoltKalVal.Text = "+0"
        Me.LabelVoltKalVal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonVoltKalDown
        '
        Me.ButtonVoltKalDown.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.ButtonVoltKalDown.Cursor = Windows.Forms.Cursors.Hand
        Me.ButtonVoltKalDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonVoltKalDown.ForeColor = System.Drawing.Color.White
        Me.ButtonVoltKalDown.Location = New System.Drawing.Point(66, 48)
        Me.ButtonVoltKalDown.Name = "ButtonVoltKalDown"
        Me.ButtonVoltKalDown.Size = New System.Drawing.Size(60, 60)
        Me.ButtonVoltKalDown.TabIndex = 32
        Me.ButtonVoltKalDown.Text = "-"
        Me.ButtonVoltKalDown.UseVisualStyleBackColor = False
        '
        'ButtonVoltKalUp
        '
        Me.ButtonVoltKalUp.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.ButtonVoltKalUp.Cursor = Windows.Forms.Cursors.Hand
        Me.ButtonVoltKalUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonVoltKalUp.ForeColor = System.Drawing.Color.White
        Me.ButtonVoltKalUp.Location = New System.Drawing.Point(287, 48)
        Me.ButtonVoltKalUp.Name = "ButtonVoltKalUp"
        Me.ButtonVoltKalUp.Size = New System.Drawing.Size(60, 60)
        Me.ButtonVoltKalUp.TabIndex = 31
        Me.ButtonVoltKalUp.Text = "+"
        Me.ButtonVoltKalUp.UseVisualStyleBackColor = False
        '
        'ButtonVoltKalSave
        '
        Me.ButtonVoltKalSave.BackColor = System.Drawing.Color.DarkGreen
        Me.ButtonVoltKalSave.Cursor = Windows.Forms.Cursors.Hand
        Me.ButtonVoltKalSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonVoltKalSave.ForeColor = System.Drawing.Color.White
        Me.ButtonVoltKalSave.Location = New System.Drawing.Point(12, 126)
        Me.ButtonVoltKalSave.Name = "ButtonVoltKalSave"
        Me.ButtonVoltKalSave.Size = New System.Drawing.Size(186, 41)
        Me.ButtonVoltKalSave.TabIndex = 33
        Me.ButtonVoltKalSave.Text = "KAYDET"
        Me.ButtonVoltKalSave.UseVisualStyleBackColor = False
        '
        'ButtonVoltKalClose
        '
        Me.ButtonVoltKalClose.BackColor = System.Drawing.Color.DarkRed
        Me.ButtonVoltKalClose.Cursor = Windows.Forms.Cursors.Hand
        Me.ButtonVoltKalClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonVoltKalClose.ForeColor = System.Drawing.Color.White
        Me.ButtonVoltKalClose.Location = New System.Drawing.Point(215, 126)
        Me.ButtonVoltKalClose.Name = "ButtonVoltKalClose"
        Me.ButtonVoltKalClose.Size = New System.Drawing.Size(186, 41)
        Me.ButtonVoltKalClose.TabIndex = 34
        Me.ButtonVoltKalClose.Text = "KAPAT"
        Me.ButtonVoltKalClose.UseVisualStyleBackColor = False
        '
        'ButtonVoltKalReset
        '
        Me.ButtonVoltKalReset.BackColor = System.Drawing.Color.DarkOrange
        Me.ButtonVoltKalReset.Cursor = Windows.Forms.Cursors.Hand
        Me.ButtonVoltKalReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonVoltKalReset.ForeColor = System.Drawing.Color.White
        Me.ButtonVoltKalReset.Location = New System.Drawing.Point(12, 180)
        Me.ButtonVoltKalReset.Name = "ButtonVoltKalReset"
        Me.ButtonVoltKalReset.Size = New System.Drawing.Size(389, 41)
        Me.ButtonVoltKalReset.TabIndex = 35
        Me.ButtonVoltKalReset.Text = "FABRIKA AYARI"
        Me.ButtonVoltKalReset.UseVisualStyleBackColor = False
        '
        'PanelOkuma
        '
        Me.PanelOkuma.BackColor = System.Drawing.Color.Black
        Me.PanelOkuma.Location = New System.Drawing.Point(4, 409)
        Me.PanelOkuma.Name = "PanelOkuma"
        Me.PanelOkuma.Size = New System.Drawing.Size(413, 244)
        Me.PanelOkuma.TabIndex = 71
        Me.PanelOkuma.Visible = False
        '
        'LabelOkumaTitle
        '
        Me.LabelOkumaTitle.BackColor = System.Drawing.Color.Black
        Me.LabelOkumaTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.4!, System.Drawing.FontStyle.Bold)
        Me.LabelOkumaTitle.ForeColor = System.Drawing.Color.SteelBlue
        Me.LabelOkumaTitle.Location = New System.Drawing.Point(0, 4)
        Me.LabelOkumaTitle.Name = "LabelOkumaTitle"
        Me.LabelOkumaTitle.Size = New System.Drawing.Size(413, 24)
        Me.LabelOkumaTitle.TabIndex = 0
        Me.LabelOkumaTitle.Text = "SES AYARLARI"
        Me.LabelOkumaTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonOkumaSurekli
        '
        Me.ButtonOkumaSurekli.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonOkumaSurekli.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonOkumaSurekli.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonOkumaSurekli.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.2!, System.Drawing.FontStyle.Bold)
        Me.ButtonOkumaSurekli.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonOkumaSurekli.Location = New System.Drawing.Point(24, 50)
        Me.ButtonOkumaSurekli.Name = "ButtonOkumaSurekli"
        Me.ButtonOkumaSurekli.Size = New System.Drawing.Size(168, 48)
        Me.ButtonOkumaSurekli.TabIndex = 1
        Me.ButtonOkumaSurekli.Text = "SUREKLI"
        Me.ButtonOkumaSurekli.UseVisualStyleBackColor = False
        '
        'ButtonOkuma1Kere
        '
        Me.ButtonOkuma1Kere.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonOkuma1Kere.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonOkuma1Kere.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonOkuma1Kere.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.2!, System.Drawing.FontStyle.Bold)
        Me.ButtonOkuma1Kere.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonOkuma1Kere.Location = New System.Drawing.Point(221, 50)
        Me.ButtonOkuma1Kere.Name = "ButtonOkuma1Kere"
        Me.ButtonOkuma1Kere.Size = New System.Drawing.Size(168, 48)
        Me.ButtonOkuma1Kere.TabIndex = 2
        Me.ButtonOkuma1Kere.Text = "1 KERE"
        Me.ButtonOkuma1Kere.UseVisualStyleBackColor = False
        '
        'LabelOkumaAlt
        '
        Me.LabelOkumaAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.6!, System.Drawing.FontStyle.Bold)
        Me.LabelOkumaAlt.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LabelOkumaAlt.Location = New System.Drawing.Point(0, 30)
        Me.LabelOkumaAlt.Name = "LabelOkumaAlt"
        Me.LabelOkumaAlt.Size = New System.Drawing.Size(413, 18)
        Me.LabelOkumaAlt.Text = "OKUMA SECENEGI"
        Me.LabelOkumaAlt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSesAlt
        '
        Me.LabelSesAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.6!, System.Drawing.FontStyle.Bold)
        Me.LabelSesAlt.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LabelSesAlt.Location = New System.Drawing.Point(0, 106)
        Me.LabelSesAlt.Name = "LabelSesAlt"
        Me.LabelSesAlt.Size = New System.Drawing.Size(413, 18)
        Me.LabelSesAlt.Text = "SES"
        Me.LabelSesAlt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonSesAcik
        '
        Me.ButtonSesAcik.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonSesAcik.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonSesAcik.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonSesAcik.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.2!, System.Drawing.FontStyle.Bold)
        Me.ButtonSesAcik.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonSesAcik.Location = New System.Drawing.Point(24, 126)
        Me.ButtonSesAcik.Name = "ButtonSesAcik"
        Me.ButtonSesAcik.Size = New System.Drawing.Size(168, 48)
        Me.ButtonSesAcik.TabIndex = 4
        Me.ButtonSesAcik.Text = "SES ACIK"
        Me.ButtonSesAcik.UseVisualStyleBackColor = False
        '
        'ButtonSesKapali
        '
        Me.ButtonSesKapali.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonSesKapali.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonSesKapali.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonSesKapali.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.2!, System.Drawing.FontStyle.Bold)
        Me.ButtonSesKapali.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonSesKapali.Location = New System.Drawing.Point(221, 126)
        Me.ButtonSesKapali.Name = "ButtonSesKapali"
        Me.ButtonSesKapali.Size = New System.Drawing.Size(168, 48)
        Me.ButtonSesKapali.TabIndex = 5
        Me.ButtonSesKapali.Text = "SES KAPALI"
        Me.ButtonSesKapali.UseVisualStyleBackColor = False
        '
        'ButtonOkumaKapat
        '
        Me.ButtonOkumaKapat.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonOkumaKapat.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonOkumaKapat.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonOkumaKapat.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.2!, System.Drawing.FontStyle.Regular)
        Me.ButtonOkumaKapat.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonOkumaKapat.Location = New System.Drawing.Point(12, 184)
        Me.ButtonOkumaKapat.Name = "ButtonOkumaKapat"
        Me.ButtonOkumaKapat.Size = New System.Drawing.Size(389, 38)
        Me.ButtonOkumaKapat.TabIndex = 3
        Me.ButtonOkumaKapat.Text = "KAPAT"
        Me.ButtonOkumaKapat.UseVisualStyleBackColor = False
        Me.PanelOkuma.Controls.Add(Me.LabelOkumaTitle)
        Me.PanelOkuma.Controls.Add(Me.LabelOkumaAlt)
        Me.PanelOkuma.Controls.Add(Me.ButtonOkumaSurekli)
        Me.PanelOkuma.Controls.Add(Me.ButtonOkuma1Kere)
        Me.PanelOkuma.Controls.Add(Me.LabelSesAlt)
        Me.PanelOkuma.Controls.Add(Me.ButtonSesAcik)
        Me.PanelOkuma.Controls.Add(Me.ButtonSesKapali)
        Me.PanelOkuma.Controls.Add(Me.ButtonOkumaKapat)
        '
        'PanelDil
        '
        Me.PanelDil.BackColor = System.Drawing.Color.Black
        Me.PanelDil.Location = New System.Drawing.Point(4, 409)
        Me.PanelDil.Name = "PanelDil"
        Me.PanelDil.Size = New System.Drawing.Size(413, 244)
        Me.PanelDil.TabIndex = 70
        Me.PanelDil.Visible = False
        '
        'LabelDilTitle
        '
        Me.LabelDilTitle.BackColor = System.Drawing.Color.Black
        Me.LabelDilTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.4!, System.Drawing.FontStyle.Bold)
        Me.LabelDilTitle.ForeColor = System.Drawing.Color.SteelBlue
        Me.LabelDilTitle.Location = New System.Drawing.Point(0, 7)
        Me.LabelDilTitle.Name = "LabelDilTitle"
        Me.LabelDilTitle.Size = New System.Drawing.Size(413, 29)
        Me.LabelDilTitle.TabIndex = 0
        Me.LabelDilTitle.Text = "DIL SECIMI"
        Me.LabelDilTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonDilTR
        '
        Me.ButtonDilTR.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonDilTR.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonDilTR.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonDilTR.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonDilTR.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonDilTR.Location = New System.Drawing.Point(24, 55)
        Me.ButtonDilTR.Name = "ButtonDilTR"
        Me.ButtonDilTR.Size = New System.Drawing.Size(168, 72)
        Me.ButtonDilTR.TabIndex = 1
        Me.ButtonDilTR.Text = "TURKCE"
        Me.ButtonDilTR.UseVisualStyleBackColor = False
        '
        'ButtonDilEN
        '
        Me.ButtonDilEN.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonDilEN.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonDilEN.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonDilEN.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonDilEN.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonDilEN.Location = New System.Drawing.Point(221, 55)
        Me.ButtonDilEN.Name = "ButtonDilEN"
        Me.ButtonDilEN.Size = New System.Drawing.Size(168, 72)
        Me.ButtonDilEN.TabIndex = 2
        Me.ButtonDilEN.Text = "ENGLISH"
        Me.ButtonDilEN.UseVisualStyleBackColor = False
        '
        'ButtonDilKapat
        '
        Me.ButtonDilKapat.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonDilKapat.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonDilKapat.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonDilKapat.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.2!, System.Drawing.FontStyle.Regular)
        Me.ButtonDilKapat.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonDilKapat.Location = New System.Drawing.Point(12, 156)
        Me.ButtonDilKapat.Name = "ButtonDilKapat"
        Me.ButtonDilKapat.Size = New System.Drawing.Size(389, 41)
        Me.ButtonDilKapat.TabIndex = 3
        Me.ButtonDilKapat.Text = "KAPAT"
        Me.ButtonDilKapat.UseVisualStyleBackColor = False
        Me.PanelDil.Controls.Add(Me.LabelDilTitle)
        Me.PanelDil.Controls.Add(Me.ButtonDilTR)
        Me.PanelDil.Controls.Add(Me.ButtonDilEN)
        Me.PanelDil.Controls.Add(Me.ButtonDilKapat)
        '
        'PanelAyar
        '
        Me.PanelAyar.BackColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(15, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.PanelAyar.BorderStyle = Windows.Forms.BorderStyle.None
        Me.PanelAyar.Controls.Add(Me.ButtonAyarB4)
        Me.PanelAyar.Controls.Add(Me.ButtonAyarB5)
        Me.PanelAyar.Controls.Add(Me.ButtonAyarB6)
        Me.PanelAyar.Controls.Add(Me.ButtonAyarKapat)
        Me.PanelAyar.Controls.Add(Me.ButtonAyarOkumaModu)
        Me.PanelAyar.Controls.Add(Me.ButtonAyarVoltKal)
        Me.PanelAyar.Controls.Add(Me.ButtonAyarDiyotKal)
        Me.PanelAyar.Controls.Add(Me.LabelAyarBaslik)
        Me.PanelAyar.Location = New System.Drawing.Point(2, 409)
        Me.PanelAyar.Name = "PanelAyar"
        Me.PanelAyar.Size = New System.Drawing.Size(416, 244)
        Me.PanelAyar.TabIndex = 50
        Me.PanelAyar.Visible = False
        '
        'LabelAyarBaslik
        '
        Me.LabelAyarBaslik.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.8!, System.Drawing.FontStyle.Bold)
        Me.LabelAyarBaslik.ForeColor = System.Drawing.Color.Aqua
        Me.LabelAyarBaslik.Location = New System.Drawing.Point(0, 7)
        Me.LabelAyarBaslik.Name = "LabelAyarBaslik"
        Me.LabelAyarBaslik.Size = New System.Drawing.Size(416, 29)
        Me.LabelAyarBaslik.TabIndex = 0
        Me.LabelAyarBaslik.Text = "AYARLAR"
        Me.LabelAyarBaslik.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAyarDiyotKal
        '
        Me.ButtonAyarDiyotKal.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonAyarDiyotKal.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonAyarDiyotKal.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonAyarDiyotKal.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonAyarDiyotKal.Location = New System.Drawing.Point(4, 43)
        Me.ButtonAyarDiyotKal.Name = "ButtonAyarDiyotKal"
        Me.ButtonAyarDiyotKal.Size = New System.Drawing.Size(136, 50)
        Me.ButtonAyarDiyotKal.TabIndex = 1
        Me.ButtonAyarDiyotKal.Text = ""
        Me.ButtonAyarDiyotKal.UseVisualStyleBackColor = False
        Me.ButtonAyarDiyotKal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAyarVoltKal
        '
        Me.ButtonAyarVoltKal.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonAyarVoltKal.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonAyarVoltKal.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonAyarVoltKal.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonAyarVoltKal.Location = New System.Drawing.Point(140, 43)
        Me.ButtonAyarVoltKal.Name = "ButtonAyarVoltKal"
        Me.ButtonAyarVoltKal.Size = New System.Drawing.Size(136, 50)
        Me.ButtonAyarVoltKal.TabIndex = 4
        Me.ButtonAyarVoltKal.Text = ""
        Me.ButtonAyarVoltKal.UseVisualStyleBackColor = False
        Me.ButtonAyarVoltKal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAyarOkumaModu
        '
        Me.ButtonAyarOkumaModu.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonAyarOkumaModu.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonAyarOkumaModu.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonAyarOkumaModu.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonAyarOkumaModu.Location = New System.Drawing.Point(4, 91)
        Me.ButtonAyarOkumaModu.Name = "ButtonAyarOkumaModu"
        Me.ButtonAyarOkumaModu.Size = New System.Drawing.Size(136, 50)
        Me.ButtonAyarOkumaModu.TabIndex = 3
        Me.ButtonAyarOkumaModu.Text = "SES" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "AYARLARI"
        Me.ButtonAyarOkumaModu.UseVisualStyleBackColor = False
        Me.ButtonAyarOkumaModu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAyarB4
        '
        Me.ButtonAyarB4.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonAyarB4.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonAyarB4.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonAyarB4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonAyarB4.Location = New System.Drawing.Point(276, 43)
        Me.ButtonAyarB4.Name = "ButtonAyarB4"
        Me.ButtonAyarB4.Size = New System.Drawing.Size(136, 50)
        Me.ButtonAyarB4.TabIndex = 60
        Me.ButtonAyarB4.Text = ""
        Me.ButtonAyarB4.UseVisualStyleBackColor = False
        Me.ButtonAyarB4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAyarB5
        '
        Me.ButtonAyarB5.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonAyarB5.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonAyarB5.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonAyarB5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonAyarB5.Location = New System.Drawing.Point(140, 91)
        Me.ButtonAyarB5.Name = "ButtonAyarB5"
        Me.ButtonAyarB5.Size = New System.Drawing.Size(136, 50)
        Me.ButtonAyarB5.TabIndex = 61
        Me.ButtonAyarB5.Text = "GUNCELLE"
        Me.ButtonAyarB5.UseVisualStyleBackColor = False
        Me.ButtonAyarB5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAyarB6
        '
        Me.ButtonAyarB6.Visible = True
        Me.ButtonAyarB6.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.ButtonAyarB6.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonAyarB6.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonAyarB6.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.2!, System.Drawing.FontStyle.Regular)
        Me.ButtonAyarB6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ButtonAyarB6.Location = New System.Drawing.Point(276, 91)
        Me.ButtonAyarB6.Name = "ButtonAyarB6"
        Me.ButtonAyarB6.Size = New System.Drawing.Size(136, 50)
        Me.ButtonAyarB6.TabIndex = 62
        Me.ButtonAyarB6.Text = ""
        Me.ButtonAyarB6.UseVisualStyleBackColor = False
        Me.ButtonAyarB6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAyarKapat
        '
        Me.ButtonAyarKapat.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.ButtonAyarKapat.FlatStyle = Windows.Forms.FlatStyle.Flat
        Me.ButtonAyarKapat.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonAyarKapat.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.2!, System.Drawing.FontStyle.Regular)
        Me.ButtonAyarKapat.ForeColor = System.Drawing.Color.White
        Me.ButtonAyarKapat.Location = New System.Drawing.Point(12, 192)
        Me.ButtonAyarKapat.Name = "ButtonAyarKapat"
        Me.ButtonAyarKapat.Size = New System.Drawing.Size(408, 34)
        Me.ButtonAyarKapat.TabIndex = 2
        Me.ButtonAyarKapat.Text = "Kapat / Close"
        Me.ButtonAyarKapat.UseVisualStyleBackColor = False
        '
        'PanelDiyot
        '
        Me.PanelDiyot.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.PanelDiyot.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        Me.PanelDiyot.Controls.Add(Me.ButtonDiyotReset)
        Me.PanelDiyot.Controls.Add(Me.ButtonDiyotClose)
        Me.PanelDiyot.Controls.Add(Me.ButtonDiyotSave)
        Me.PanelDiyot.Controls.Add(Me.ButtonDiyotDown)
        Me.PanelDiyot.Controls.Add(Me.ButtonDiyotUp)
        Me.PanelDiyot.Controls.Add(Me.LabelDiyotVal)
        Me.PanelDiyot.Controls.Add(Me.LabelDiyotTitle)
        Me.PanelDiyot.Location = New System.Drawing.Point(4, 409)
        Me.PanelDiyot.Name = "PanelDiyot"
        Me.PanelDiyot.Size = New System.Drawing.Size(413, 244)
        Me.PanelDiyot.TabIndex = 30
        Me.PanelDiyot.Visible = False
        '
        'LabelDiyotTitle
        '
        Me.LabelDiyotTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDiyotTitle.ForeColor = System.Drawing.Color.Aqua
        Me.LabelDiyotTitle.Location = New System.Drawing.Point(0, 7)
        Me.LabelDiyotTitle.Name = "LabelDiyotTitle"
        Me.LabelDiyotTitle.Size = New System.Drawing.Size(413, 29)
        Me.LabelDiyotTitle.Text = "DIYOT KALIBRASYON"
        Me.LabelDiyotTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDiyotVal
        '
        Me.LabelDiyotVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.4!, System.Drawing.FontStyle.Bold)
        Me.LabelDiyotVal.ForeColor = System.Drawing.Color.Yellow
        Me.LabelDiyotVal.Location = New System.Drawing.Point(128, 43)
        Me.LabelDiyotVal.Name = "LabelDiyotVal"
        Me.LabelDiyotVal.Size = New System.Drawing.Size(156, 48)
        Me.LabelDiyotVal.Text = "+0"
        Me.LabelDiyotVal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonDiyotUp
        '
        Me.ButtonDiyotUp.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.ButtonDiyotUp.Cursor = Windows.Forms.Cursors.Hand
        Me.ButtonDiyotUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonDiyotUp.ForeColor = System.Drawing.Color.White
        Me.ButtonDiyotUp.Location = New System.Drawing.Point(287, 48)
        Me.ButtonDiyotUp.Name = "ButtonDiyotUp"
        Me.ButtonDiyotUp.Size = New System.Drawing.Size(60, 60)
        Me.ButtonDiyotUp.TabIndex = 31
        Me.ButtonDiyotUp.Text = "+"
        Me.ButtonDiyotUp.UseVisualStyleBackColor = False
        '
        'ButtonDiyotDown
        '
        Me.ButtonDiyotDown.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.ButtonDiyotDown.Cursor = Windows.Forms.Cursors.Hand
        Me.ButtonDiyotDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonDiyotDown.ForeColor = System.Drawing.Color.White
        Me.ButtonDiyotDown.Location = New System.Drawing.Point(66, 48)
        Me.ButtonDiyotDown.Name = "ButtonDiyotDown"
        Me.ButtonDiyotDown.Size = New System.Drawing.Size(60, 60)
        Me.ButtonDiyotDown.TabIndex = 32
        Me.ButtonDiyotDown.Text = "-"
        Me.ButtonDiyotDown.UseVisualStyleBackColor = False
        '
        'ButtonDiyotSave
        '
        Me.ButtonDiyotSave.BackColor = System.Drawing.Color.DarkGreen
        Me.ButtonDiyotSave.Cursor = Windows.Forms.Cursors.Hand
        Me.ButtonDiyotSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonDiyotSave.ForeColor = System.Drawing.Color.White
        Me.ButtonDiyotSave.Location = New System.Drawing.Point(12, 126)
        Me.ButtonDiyotSave.Name = "ButtonDiyotSave"
        Me.ButtonDiyotSave.Size = New System.Drawing.Size(186, 41)
        Me.ButtonDiyotSave.TabIndex = 33
        Me.ButtonDiyotSave.Text = "KAYDET"
        Me.ButtonDiyotSave.UseVisualStyleBackColor = False
        '
        'ButtonDiyotReset
        '
        Me.ButtonDiyotReset.BackColor = System.Drawing.Color.DarkOrange
        Me.ButtonDiyotReset.Cursor = Windows.Forms.Cursors.Hand
        Me.ButtonDiyotReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonDiyotReset.ForeColor = System.Drawing.Color.White
        Me.ButtonDiyotReset.Location = New System.Drawing.Point(12, 180)
        Me.ButtonDiyotReset.Name = "ButtonDiyotReset"
        Me.ButtonDiyotReset.Size = New System.Drawing.Size(389, 41)
        Me.ButtonDiyotReset.TabIndex = 35
        Me.ButtonDiyotReset.Text = "FABRIKA AYARI"
        Me.ButtonDiyotReset.UseVisualStyleBackColor = False
        '
        'ButtonDiyotClose
        '
        Me.ButtonDiyotClose.BackColor = System.Drawing.Color.DarkRed
        Me.ButtonDiyotClose.Cursor = Windows.Forms.Cursors.Hand
        Me.ButtonDiyotClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold)
        Me.ButtonDiyotClose.ForeColor = System.Drawing.Color.White
        Me.ButtonDiyotClose.Location = New System.Drawing.Point(215, 126)
        Me.ButtonDiyotClose.Name = "ButtonDiyotClose"
        Me.ButtonDiyotClose.Size = New System.Drawing.Size(186, 41)
        Me.ButtonDiyotClose.TabIndex = 34
        Me.ButtonDiyotClose.Text = "KAPAT"
        Me.ButtonDiyotClose.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.Black
        Me.ToolTip1.ForeColor = System.Drawing.Color.Aqua
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.SteelBlue
        Me.Button9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Button9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Button9.Location = New System.Drawing.Point(4, 4)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(62, 25)
        Me.Button9.Visible = False
        Me.Button9.TabIndex = 9
        Me.Button9.Text = "K.E"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.SteelBlue
        Me.Button10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button10.Font = New System.Drawing.Font("Segoe UI Symbol", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Button10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Button10.Location = New System.Drawing.Point(354, 4)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(62, 25)
        Me.Button10.Visible = False
        Me.Button10.TabIndex = 10
        Me.Button10.Text = "⚙"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.1!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Aqua
        Me.Label4.Location = New System.Drawing.Point(354, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 66)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "M"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Visible = False
        Me.Label5.Location = New System.Drawing.Point(353, 178)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Label5"
        '
        'Label6
        '
        Me.Label6.AutoSize = False
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 17.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Aqua
        Me.Label6.Location = New System.Drawing.Point(4, 85)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(413, 46)
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "0.00 A"
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.Violet
        Me.Button6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Button6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Button6.Location = New System.Drawing.Point(354, 170)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(62, 25)
        Me.Button6.TabIndex = 11
        Me.Button6.Text = "RNG"
        Me.Button6.Visible = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 3000
        '
        'Timer3
        '
        Me.Timer3.Enabled = True
        Me.Timer3.Interval = 1000
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.1!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Cyan
        Me.Label7.Location = New System.Drawing.Point(0, 41)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 160)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "-"
        '
        'Label8
        '
        Me.Label8.AutoSize = False
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 40.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Aqua
        Me.Label8.Location = New System.Drawing.Point(4, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(413, 60)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "0.00 V"
        Me.Label8.Visible = False
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer4
        '
        Me.Timer4.Interval = 500
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(420, 378)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.PanelVoltKal)
        Me.Controls.Add(Me.PanelAyar)
        Me.Controls.Add(Me.PanelOkuma)
        Me.Controls.Add(Me.PanelDil)
        Me.Controls.Add(Me.PanelDiyot)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button19)
        Me.Controls.Add(Me.Button20)
        Me.Controls.Add(Me.Button21)
        Me.Controls.Add(Me.Button22)
        Me.Controls.Add(Me.Button23)
        Me.Controls.Add(Me.Button24)
        Me.Controls.Add(Me.Button25)
        Me.Controls.Add(Me.Button26)
        Me.Controls.Add(Me.Button27)
        Me.Controls.Add(Me.Button28)
        Me.Controls.Add(Me.Button29)
        Me.Controls.Add(Me.Button30)
        Me.Controls.Add(Me.Button31)
        Me.Controls.Add(Me.Button32)
        Me.Controls.Add(Me.Button33)
        Me.Controls.Add(Me.Button34)
        Me.Controls.Add(Me.Button35)
        Me.Controls.Add(Me.Button36)
        Me.Controls.Add(Me.Button37)
        Me.Controls.Add(Me.Button38)
        Me.Controls.Add(Me.Button39)
        Me.Controls.Add(Me.Button40)
        Me.Controls.Add(Me.Button41)
        Me.Controls.Add(Me.Button42)
        Me.Controls.Add(Me.Button43)
        Me.Controls.Add(Me.Button44)
        Me.Controls.Add(Me.Button45)
        Me.Controls.Add(Me.Button46)
        Me.Controls.Add(Me.Button47)
        Me.Controls.Add(Me.Button48)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Vo-Box v2.1"
        Me.PanelVoltKal.ResumeLayout(False)
        Me.PanelAyar.ResumeLayout(False)
        Me.PanelDiyot.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
