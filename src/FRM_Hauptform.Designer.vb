<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Hauptform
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Hauptform))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label_LastHTML = New System.Windows.Forms.Label()
        Me.ButtonBERICHTE = New System.Windows.Forms.Button()
        Me.ButtonEINSTELLUNGEN = New System.Windows.Forms.Button()
        Me.ButtonSCHLIESSEN = New System.Windows.Forms.Button()
        Me.Button_Benutzer1 = New System.Windows.Forms.Button()
        Me.ContextMenuStrip_Benutzer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MobilenBenuzterTrennenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleMobilenBenutzerTrennenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button_Benutzer2 = New System.Windows.Forms.Button()
        Me.Button_Benutzer4 = New System.Windows.Forms.Button()
        Me.Button_Benutzer3 = New System.Windows.Forms.Button()
        Me.Button_Benutzer6 = New System.Windows.Forms.Button()
        Me.Button_Benutzer5 = New System.Windows.Forms.Button()
        Me.Button_Benutzer8 = New System.Windows.Forms.Button()
        Me.Button_Benutzer7 = New System.Windows.Forms.Button()
        Me.Button_Benutzer10 = New System.Windows.Forms.Button()
        Me.Button_Benutzer9 = New System.Windows.Forms.Button()
        Me.ButtonBUCHENBrowser = New System.Windows.Forms.Button()
        Me.Label_Time = New System.Windows.Forms.Label()
        Me.Label_MobileBenutzersteuerung = New System.Windows.Forms.Label()
        Me.Panel_Menue = New System.Windows.Forms.Panel()
        Me.ButtonNachdruck = New System.Windows.Forms.Button()
        Me.Button_Support = New System.Windows.Forms.Button()
        Me.Button_Artikel = New System.Windows.Forms.Button()
        Me.Label_Grundfunktionen = New System.Windows.Forms.Label()
        Me.Panel_Benutzer = New System.Windows.Forms.Panel()
        Me.Timer_BatterieUndAnderes = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox_Batteriestand = New System.Windows.Forms.PictureBox()
        Me.PictureBox_Wifi = New System.Windows.Forms.PictureBox()
        Me.PictureBox_UnoLogo = New System.Windows.Forms.PictureBox()
        Me.Label_IP = New System.Windows.Forms.Label()
        Me.Label_Lizenzlaufzeit = New System.Windows.Forms.Label()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.BackgroundWorkerInternerDruck = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorkerRechnungsDruck = New System.ComponentModel.BackgroundWorker()
        Me.ContextMenuStrip_Benutzer.SuspendLayout()
        Me.Panel_Menue.SuspendLayout()
        Me.Panel_Benutzer.SuspendLayout()
        CType(Me.PictureBox_Batteriestand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Wifi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_UnoLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 300
        '
        'Label_LastHTML
        '
        Me.Label_LastHTML.AutoSize = True
        Me.Label_LastHTML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LastHTML.Location = New System.Drawing.Point(725, 35)
        Me.Label_LastHTML.Name = "Label_LastHTML"
        Me.Label_LastHTML.Size = New System.Drawing.Size(82, 13)
        Me.Label_LastHTML.TabIndex = 2
        Me.Label_LastHTML.Text = "Last HTML-File:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ButtonBERICHTE
        '
        Me.ButtonBERICHTE.BackColor = System.Drawing.Color.Orange
        Me.ButtonBERICHTE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBERICHTE.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBERICHTE.ForeColor = System.Drawing.Color.White
        Me.ButtonBERICHTE.Location = New System.Drawing.Point(6, 166)
        Me.ButtonBERICHTE.Name = "ButtonBERICHTE"
        Me.ButtonBERICHTE.Size = New System.Drawing.Size(230, 110)
        Me.ButtonBERICHTE.TabIndex = 71
        Me.ButtonBERICHTE.Tag = "0"
        Me.ButtonBERICHTE.Text = "Berichte"
        Me.ButtonBERICHTE.UseVisualStyleBackColor = False
        '
        'ButtonEINSTELLUNGEN
        '
        Me.ButtonEINSTELLUNGEN.BackColor = System.Drawing.Color.DodgerBlue
        Me.ButtonEINSTELLUNGEN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonEINSTELLUNGEN.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonEINSTELLUNGEN.ForeColor = System.Drawing.Color.White
        Me.ButtonEINSTELLUNGEN.Location = New System.Drawing.Point(241, 166)
        Me.ButtonEINSTELLUNGEN.Name = "ButtonEINSTELLUNGEN"
        Me.ButtonEINSTELLUNGEN.Size = New System.Drawing.Size(226, 110)
        Me.ButtonEINSTELLUNGEN.TabIndex = 79
        Me.ButtonEINSTELLUNGEN.Tag = "0"
        Me.ButtonEINSTELLUNGEN.Text = "System"
        Me.ButtonEINSTELLUNGEN.UseVisualStyleBackColor = False
        '
        'ButtonSCHLIESSEN
        '
        Me.ButtonSCHLIESSEN.BackColor = System.Drawing.Color.OrangeRed
        Me.ButtonSCHLIESSEN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSCHLIESSEN.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSCHLIESSEN.ForeColor = System.Drawing.Color.White
        Me.ButtonSCHLIESSEN.Location = New System.Drawing.Point(472, 281)
        Me.ButtonSCHLIESSEN.Name = "ButtonSCHLIESSEN"
        Me.ButtonSCHLIESSEN.Size = New System.Drawing.Size(230, 110)
        Me.ButtonSCHLIESSEN.TabIndex = 81
        Me.ButtonSCHLIESSEN.Tag = "0"
        Me.ButtonSCHLIESSEN.Text = "Beenden"
        Me.ButtonSCHLIESSEN.UseVisualStyleBackColor = False
        '
        'Button_Benutzer1
        '
        Me.Button_Benutzer1.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Benutzer1.ContextMenuStrip = Me.ContextMenuStrip_Benutzer
        Me.Button_Benutzer1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer1.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer1.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer1.Location = New System.Drawing.Point(6, 50)
        Me.Button_Benutzer1.Name = "Button_Benutzer1"
        Me.Button_Benutzer1.Size = New System.Drawing.Size(345, 110)
        Me.Button_Benutzer1.TabIndex = 127
        Me.Button_Benutzer1.Tag = "1"
        Me.Button_Benutzer1.Text = "-"
        Me.Button_Benutzer1.UseVisualStyleBackColor = False
        '
        'ContextMenuStrip_Benutzer
        '
        Me.ContextMenuStrip_Benutzer.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold)
        Me.ContextMenuStrip_Benutzer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MobilenBenuzterTrennenToolStripMenuItem, Me.AlleMobilenBenutzerTrennenToolStripMenuItem})
        Me.ContextMenuStrip_Benutzer.Name = "ContextMenuStrip_Benutzer"
        Me.ContextMenuStrip_Benutzer.Size = New System.Drawing.Size(637, 104)
        '
        'MobilenBenuzterTrennenToolStripMenuItem
        '
        Me.MobilenBenuzterTrennenToolStripMenuItem.Name = "MobilenBenuzterTrennenToolStripMenuItem"
        Me.MobilenBenuzterTrennenToolStripMenuItem.Size = New System.Drawing.Size(636, 50)
        Me.MobilenBenuzterTrennenToolStripMenuItem.Text = "Mobilen Benutzer trennen"
        '
        'AlleMobilenBenutzerTrennenToolStripMenuItem
        '
        Me.AlleMobilenBenutzerTrennenToolStripMenuItem.Name = "AlleMobilenBenutzerTrennenToolStripMenuItem"
        Me.AlleMobilenBenutzerTrennenToolStripMenuItem.Size = New System.Drawing.Size(636, 50)
        Me.AlleMobilenBenutzerTrennenToolStripMenuItem.Text = "Alle mobilen Benutzer trennen"
        '
        'Button_Benutzer2
        '
        Me.Button_Benutzer2.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Benutzer2.ContextMenuStrip = Me.ContextMenuStrip_Benutzer
        Me.Button_Benutzer2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer2.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer2.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer2.Location = New System.Drawing.Point(357, 50)
        Me.Button_Benutzer2.Name = "Button_Benutzer2"
        Me.Button_Benutzer2.Size = New System.Drawing.Size(345, 110)
        Me.Button_Benutzer2.TabIndex = 128
        Me.Button_Benutzer2.Tag = "2"
        Me.Button_Benutzer2.Text = "-"
        Me.Button_Benutzer2.UseVisualStyleBackColor = False
        '
        'Button_Benutzer4
        '
        Me.Button_Benutzer4.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Benutzer4.ContextMenuStrip = Me.ContextMenuStrip_Benutzer
        Me.Button_Benutzer4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer4.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer4.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer4.Location = New System.Drawing.Point(357, 166)
        Me.Button_Benutzer4.Name = "Button_Benutzer4"
        Me.Button_Benutzer4.Size = New System.Drawing.Size(345, 110)
        Me.Button_Benutzer4.TabIndex = 130
        Me.Button_Benutzer4.Tag = "4"
        Me.Button_Benutzer4.Text = "-"
        Me.Button_Benutzer4.UseVisualStyleBackColor = False
        '
        'Button_Benutzer3
        '
        Me.Button_Benutzer3.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Benutzer3.ContextMenuStrip = Me.ContextMenuStrip_Benutzer
        Me.Button_Benutzer3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer3.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer3.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer3.Location = New System.Drawing.Point(6, 166)
        Me.Button_Benutzer3.Name = "Button_Benutzer3"
        Me.Button_Benutzer3.Size = New System.Drawing.Size(345, 110)
        Me.Button_Benutzer3.TabIndex = 129
        Me.Button_Benutzer3.Tag = "3"
        Me.Button_Benutzer3.Text = "-"
        Me.Button_Benutzer3.UseVisualStyleBackColor = False
        '
        'Button_Benutzer6
        '
        Me.Button_Benutzer6.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Benutzer6.ContextMenuStrip = Me.ContextMenuStrip_Benutzer
        Me.Button_Benutzer6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer6.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer6.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer6.Location = New System.Drawing.Point(357, 282)
        Me.Button_Benutzer6.Name = "Button_Benutzer6"
        Me.Button_Benutzer6.Size = New System.Drawing.Size(345, 110)
        Me.Button_Benutzer6.TabIndex = 132
        Me.Button_Benutzer6.Tag = "6"
        Me.Button_Benutzer6.Text = "-"
        Me.Button_Benutzer6.UseVisualStyleBackColor = False
        '
        'Button_Benutzer5
        '
        Me.Button_Benutzer5.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Benutzer5.ContextMenuStrip = Me.ContextMenuStrip_Benutzer
        Me.Button_Benutzer5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer5.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer5.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer5.Location = New System.Drawing.Point(6, 282)
        Me.Button_Benutzer5.Name = "Button_Benutzer5"
        Me.Button_Benutzer5.Size = New System.Drawing.Size(345, 110)
        Me.Button_Benutzer5.TabIndex = 131
        Me.Button_Benutzer5.Tag = "5"
        Me.Button_Benutzer5.Text = "-"
        Me.Button_Benutzer5.UseVisualStyleBackColor = False
        '
        'Button_Benutzer8
        '
        Me.Button_Benutzer8.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Benutzer8.ContextMenuStrip = Me.ContextMenuStrip_Benutzer
        Me.Button_Benutzer8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer8.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer8.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer8.Location = New System.Drawing.Point(357, 398)
        Me.Button_Benutzer8.Name = "Button_Benutzer8"
        Me.Button_Benutzer8.Size = New System.Drawing.Size(345, 110)
        Me.Button_Benutzer8.TabIndex = 134
        Me.Button_Benutzer8.Tag = "8"
        Me.Button_Benutzer8.Text = "-"
        Me.Button_Benutzer8.UseVisualStyleBackColor = False
        '
        'Button_Benutzer7
        '
        Me.Button_Benutzer7.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Benutzer7.ContextMenuStrip = Me.ContextMenuStrip_Benutzer
        Me.Button_Benutzer7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer7.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer7.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer7.Location = New System.Drawing.Point(6, 398)
        Me.Button_Benutzer7.Name = "Button_Benutzer7"
        Me.Button_Benutzer7.Size = New System.Drawing.Size(345, 110)
        Me.Button_Benutzer7.TabIndex = 133
        Me.Button_Benutzer7.Tag = "7"
        Me.Button_Benutzer7.Text = "-"
        Me.Button_Benutzer7.UseVisualStyleBackColor = False
        '
        'Button_Benutzer10
        '
        Me.Button_Benutzer10.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Benutzer10.ContextMenuStrip = Me.ContextMenuStrip_Benutzer
        Me.Button_Benutzer10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer10.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer10.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer10.Location = New System.Drawing.Point(357, 514)
        Me.Button_Benutzer10.Name = "Button_Benutzer10"
        Me.Button_Benutzer10.Size = New System.Drawing.Size(345, 110)
        Me.Button_Benutzer10.TabIndex = 136
        Me.Button_Benutzer10.Tag = "10"
        Me.Button_Benutzer10.Text = "-"
        Me.Button_Benutzer10.UseVisualStyleBackColor = False
        '
        'Button_Benutzer9
        '
        Me.Button_Benutzer9.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Benutzer9.ContextMenuStrip = Me.ContextMenuStrip_Benutzer
        Me.Button_Benutzer9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer9.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer9.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer9.Location = New System.Drawing.Point(6, 514)
        Me.Button_Benutzer9.Name = "Button_Benutzer9"
        Me.Button_Benutzer9.Size = New System.Drawing.Size(345, 110)
        Me.Button_Benutzer9.TabIndex = 135
        Me.Button_Benutzer9.Tag = "9"
        Me.Button_Benutzer9.Text = "-"
        Me.Button_Benutzer9.UseVisualStyleBackColor = False
        '
        'ButtonBUCHENBrowser
        '
        Me.ButtonBUCHENBrowser.BackColor = System.Drawing.Color.Orange
        Me.ButtonBUCHENBrowser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBUCHENBrowser.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBUCHENBrowser.ForeColor = System.Drawing.Color.White
        Me.ButtonBUCHENBrowser.Location = New System.Drawing.Point(6, 51)
        Me.ButtonBUCHENBrowser.Name = "ButtonBUCHENBrowser"
        Me.ButtonBUCHENBrowser.Size = New System.Drawing.Size(696, 110)
        Me.ButtonBUCHENBrowser.TabIndex = 137
        Me.ButtonBUCHENBrowser.Tag = "0"
        Me.ButtonBUCHENBrowser.Text = "Lokal im Chrome Browser bonieren"
        Me.ButtonBUCHENBrowser.UseVisualStyleBackColor = False
        '
        'Label_Time
        '
        Me.Label_Time.AutoSize = True
        Me.Label_Time.BackColor = System.Drawing.Color.Transparent
        Me.Label_Time.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Time.ForeColor = System.Drawing.Color.White
        Me.Label_Time.Location = New System.Drawing.Point(12, 28)
        Me.Label_Time.Name = "Label_Time"
        Me.Label_Time.Size = New System.Drawing.Size(97, 39)
        Me.Label_Time.TabIndex = 138
        Me.Label_Time.Text = "10:10"
        '
        'Label_MobileBenutzersteuerung
        '
        Me.Label_MobileBenutzersteuerung.AutoSize = True
        Me.Label_MobileBenutzersteuerung.BackColor = System.Drawing.Color.Transparent
        Me.Label_MobileBenutzersteuerung.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_MobileBenutzersteuerung.ForeColor = System.Drawing.Color.White
        Me.Label_MobileBenutzersteuerung.Location = New System.Drawing.Point(6, 2)
        Me.Label_MobileBenutzersteuerung.Name = "Label_MobileBenutzersteuerung"
        Me.Label_MobileBenutzersteuerung.Size = New System.Drawing.Size(408, 39)
        Me.Label_MobileBenutzersteuerung.TabIndex = 703
        Me.Label_MobileBenutzersteuerung.Text = "Mobile Benutzersteuerung"
        '
        'Panel_Menue
        '
        Me.Panel_Menue.Controls.Add(Me.ButtonNachdruck)
        Me.Panel_Menue.Controls.Add(Me.Button_Support)
        Me.Panel_Menue.Controls.Add(Me.Button_Artikel)
        Me.Panel_Menue.Controls.Add(Me.Label_Grundfunktionen)
        Me.Panel_Menue.Controls.Add(Me.ButtonSCHLIESSEN)
        Me.Panel_Menue.Controls.Add(Me.ButtonBUCHENBrowser)
        Me.Panel_Menue.Controls.Add(Me.ButtonEINSTELLUNGEN)
        Me.Panel_Menue.Controls.Add(Me.ButtonBERICHTE)
        Me.Panel_Menue.Location = New System.Drawing.Point(6, 94)
        Me.Panel_Menue.Name = "Panel_Menue"
        Me.Panel_Menue.Size = New System.Drawing.Size(704, 397)
        Me.Panel_Menue.TabIndex = 706
        '
        'ButtonNachdruck
        '
        Me.ButtonNachdruck.BackColor = System.Drawing.Color.Orange
        Me.ButtonNachdruck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonNachdruck.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonNachdruck.ForeColor = System.Drawing.Color.White
        Me.ButtonNachdruck.Location = New System.Drawing.Point(241, 281)
        Me.ButtonNachdruck.Name = "ButtonNachdruck"
        Me.ButtonNachdruck.Size = New System.Drawing.Size(226, 110)
        Me.ButtonNachdruck.TabIndex = 714
        Me.ButtonNachdruck.Tag = "0"
        Me.ButtonNachdruck.Text = "Nachdruck"
        Me.ButtonNachdruck.UseVisualStyleBackColor = False
        '
        'Button_Support
        '
        Me.Button_Support.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Support.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Support.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Support.ForeColor = System.Drawing.Color.White
        Me.Button_Support.Location = New System.Drawing.Point(472, 166)
        Me.Button_Support.Name = "Button_Support"
        Me.Button_Support.Size = New System.Drawing.Size(230, 110)
        Me.Button_Support.TabIndex = 707
        Me.Button_Support.Tag = "0"
        Me.Button_Support.Text = "Support"
        Me.Button_Support.UseVisualStyleBackColor = False
        '
        'Button_Artikel
        '
        Me.Button_Artikel.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Artikel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Artikel.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Artikel.ForeColor = System.Drawing.Color.White
        Me.Button_Artikel.Location = New System.Drawing.Point(6, 281)
        Me.Button_Artikel.Name = "Button_Artikel"
        Me.Button_Artikel.Size = New System.Drawing.Size(230, 110)
        Me.Button_Artikel.TabIndex = 706
        Me.Button_Artikel.Tag = "0"
        Me.Button_Artikel.Text = "Artikel"
        Me.Button_Artikel.UseVisualStyleBackColor = False
        '
        'Label_Grundfunktionen
        '
        Me.Label_Grundfunktionen.AutoSize = True
        Me.Label_Grundfunktionen.BackColor = System.Drawing.Color.Transparent
        Me.Label_Grundfunktionen.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Grundfunktionen.ForeColor = System.Drawing.Color.White
        Me.Label_Grundfunktionen.Location = New System.Drawing.Point(6, 4)
        Me.Label_Grundfunktionen.Name = "Label_Grundfunktionen"
        Me.Label_Grundfunktionen.Size = New System.Drawing.Size(270, 39)
        Me.Label_Grundfunktionen.TabIndex = 704
        Me.Label_Grundfunktionen.Text = "Grundfunktionen"
        '
        'Panel_Benutzer
        '
        Me.Panel_Benutzer.Controls.Add(Me.Label_MobileBenutzersteuerung)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer10)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer9)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer8)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer7)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer6)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer5)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer4)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer3)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer2)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer1)
        Me.Panel_Benutzer.Location = New System.Drawing.Point(6, 511)
        Me.Panel_Benutzer.Name = "Panel_Benutzer"
        Me.Panel_Benutzer.Size = New System.Drawing.Size(704, 630)
        Me.Panel_Benutzer.TabIndex = 707
        '
        'Timer_BatterieUndAnderes
        '
        Me.Timer_BatterieUndAnderes.Enabled = True
        Me.Timer_BatterieUndAnderes.Interval = 5000
        '
        'PictureBox_Batteriestand
        '
        Me.PictureBox_Batteriestand.Image = My.Resources.Resources.akku75
        Me.PictureBox_Batteriestand.Location = New System.Drawing.Point(193, 35)
        Me.PictureBox_Batteriestand.Name = "PictureBox_Batteriestand"
        Me.PictureBox_Batteriestand.Size = New System.Drawing.Size(54, 27)
        Me.PictureBox_Batteriestand.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Batteriestand.TabIndex = 705
        Me.PictureBox_Batteriestand.TabStop = False
        '
        'PictureBox_Wifi
        '
        Me.PictureBox_Wifi.Image = My.Resources.Resources.wifi3
        Me.PictureBox_Wifi.Location = New System.Drawing.Point(130, 29)
        Me.PictureBox_Wifi.Name = "PictureBox_Wifi"
        Me.PictureBox_Wifi.Size = New System.Drawing.Size(41, 38)
        Me.PictureBox_Wifi.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Wifi.TabIndex = 704
        Me.PictureBox_Wifi.TabStop = False
        '
        'PictureBox_UnoLogo
        '
        Me.PictureBox_UnoLogo.Image = My.Resources.Resources.talvelialogo
        Me.PictureBox_UnoLogo.Location = New System.Drawing.Point(363, 12)
        Me.PictureBox_UnoLogo.Name = "PictureBox_UnoLogo"
        Me.PictureBox_UnoLogo.Size = New System.Drawing.Size(357, 119)
        Me.PictureBox_UnoLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_UnoLogo.TabIndex = 702
        Me.PictureBox_UnoLogo.TabStop = False
        '
        'Label_IP
        '
        Me.Label_IP.BackColor = System.Drawing.Color.Transparent
        Me.Label_IP.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_IP.ForeColor = System.Drawing.Color.White
        Me.Label_IP.Location = New System.Drawing.Point(12, 1158)
        Me.Label_IP.Name = "Label_IP"
        Me.Label_IP.Size = New System.Drawing.Size(696, 39)
        Me.Label_IP.TabIndex = 708
        Me.Label_IP.Text = "Smart Server IP: 000.000.000.000"
        Me.Label_IP.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label_Lizenzlaufzeit
        '
        Me.Label_Lizenzlaufzeit.BackColor = System.Drawing.Color.Transparent
        Me.Label_Lizenzlaufzeit.Font = New System.Drawing.Font("Microsoft YaHei UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Lizenzlaufzeit.ForeColor = System.Drawing.Color.White
        Me.Label_Lizenzlaufzeit.Location = New System.Drawing.Point(12, 1209)
        Me.Label_Lizenzlaufzeit.Name = "Label_Lizenzlaufzeit"
        Me.Label_Lizenzlaufzeit.Size = New System.Drawing.Size(698, 30)
        Me.Label_Lizenzlaufzeit.TabIndex = 710
        Me.Label_Lizenzlaufzeit.Text = "Verfügbare Monatslizenzen: ??"
        Me.Label_Lizenzlaufzeit.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'FRM_Hauptform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(720, 1280)
        Me.Controls.Add(Me.PictureBox_UnoLogo)
        Me.Controls.Add(Me.Panel_Benutzer)
        Me.Controls.Add(Me.Label_Lizenzlaufzeit)
        Me.Controls.Add(Me.Label_IP)
        Me.Controls.Add(Me.Label_LastHTML)
        Me.Controls.Add(Me.Panel_Menue)
        Me.Controls.Add(Me.PictureBox_Batteriestand)
        Me.Controls.Add(Me.PictureBox_Wifi)
        Me.Controls.Add(Me.Label_Time)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_Hauptform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TalveLia Server"
        Me.ContextMenuStrip_Benutzer.ResumeLayout(False)
        Me.Panel_Menue.ResumeLayout(False)
        Me.Panel_Menue.PerformLayout()
        Me.Panel_Benutzer.ResumeLayout(False)
        Me.Panel_Benutzer.PerformLayout()
        CType(Me.PictureBox_Batteriestand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Wifi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_UnoLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label_LastHTML As System.Windows.Forms.Label
    Friend WithEvents ButtonBERICHTE As Windows.Forms.Button
    Friend WithEvents ButtonEINSTELLUNGEN As Windows.Forms.Button
    Friend WithEvents ButtonSCHLIESSEN As Windows.Forms.Button
    Friend WithEvents Button_Benutzer1 As Windows.Forms.Button
    Friend WithEvents Button_Benutzer2 As Windows.Forms.Button
    Friend WithEvents Button_Benutzer4 As Windows.Forms.Button
    Friend WithEvents Button_Benutzer3 As Windows.Forms.Button
    Friend WithEvents Button_Benutzer6 As Windows.Forms.Button
    Friend WithEvents Button_Benutzer5 As Windows.Forms.Button
    Friend WithEvents Button_Benutzer8 As Windows.Forms.Button
    Friend WithEvents Button_Benutzer7 As Windows.Forms.Button
    Friend WithEvents Button_Benutzer10 As Windows.Forms.Button
    Friend WithEvents Button_Benutzer9 As Windows.Forms.Button
    Friend WithEvents ButtonBUCHENBrowser As Windows.Forms.Button
    Friend WithEvents Label_Time As Windows.Forms.Label
    Friend WithEvents PictureBox_UnoLogo As Windows.Forms.PictureBox
    Friend WithEvents Label_MobileBenutzersteuerung As Windows.Forms.Label
    Friend WithEvents PictureBox_Batteriestand As Windows.Forms.PictureBox
    Friend WithEvents PictureBox_Wifi As Windows.Forms.PictureBox
    Friend WithEvents Panel_Menue As Windows.Forms.Panel
    Friend WithEvents Label_Grundfunktionen As Windows.Forms.Label
    Friend WithEvents Panel_Benutzer As Windows.Forms.Panel
    Friend WithEvents Button_Support As Windows.Forms.Button
    Friend WithEvents Button_Artikel As Windows.Forms.Button
    Friend WithEvents ContextMenuStrip_Benutzer As Windows.Forms.ContextMenuStrip
    Friend WithEvents MobilenBenuzterTrennenToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlleMobilenBenutzerTrennenToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonNachdruck As Windows.Forms.Button
    Friend WithEvents Timer_BatterieUndAnderes As Windows.Forms.Timer
    Friend WithEvents Label_IP As Windows.Forms.Label
    Friend WithEvents Label_Lizenzlaufzeit As Windows.Forms.Label
    Friend WithEvents PrintDialog1 As Windows.Forms.PrintDialog
    Friend WithEvents BackgroundWorkerInternerDruck As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorkerRechnungsDruck As System.ComponentModel.BackgroundWorker
End Class
