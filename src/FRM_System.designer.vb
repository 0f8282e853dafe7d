Partial Class FRM_System
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_System))
        Me.Label_System = New System.Windows.Forms.Label()
        Me.PictureBox_PfeilBack = New System.Windows.Forms.PictureBox()
        Me.Panel_Back = New System.Windows.Forms.Panel()
        Me.ButtonMenueRechnungen = New System.Windows.Forms.Button()
        Me.ButtonMenueBenutzer = New System.Windows.Forms.Button()
        Me.ButtonMenueFiskal = New System.Windows.Forms.Button()
        Me.ButtonMenueLizenz = New System.Windows.Forms.Button()
        Me.Panel_Lizenz = New System.Windows.Forms.Panel()
        Me.Panel_Progressbar = New System.Windows.Forms.Panel()
        Me.Button_Update = New System.Windows.Forms.Button()
        Me.Button_Datensicherung = New System.Windows.Forms.Button()
        Me.Button_Lizenz_Speichern = New System.Windows.Forms.Button()
        Me.TextBox_Lizenz_Seriennummer = New System.Windows.Forms.TextBox()
        Me.Label_Lizenz_Infos = New System.Windows.Forms.Label()
        Me.PictureBox_Lizenz_UnoLogo = New System.Windows.Forms.PictureBox()
        Me.Label_Lizenz_Label3 = New System.Windows.Forms.Label()
        Me.Label_Lizenz_Label1 = New System.Windows.Forms.Label()
        Me.Panel_Benutzer = New System.Windows.Forms.Panel()
        Me.ComboBox_Anzeige = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox_Benutzer_Rechte = New System.Windows.Forms.ComboBox()
        Me.Label_Benutzer_Label7 = New System.Windows.Forms.Label()
        Me.ComboBox_Benutzer_Druckeroptionen = New System.Windows.Forms.ComboBox()
        Me.Label_Benutzer_Label6 = New System.Windows.Forms.Label()
        Me.ComboBox_Benutzer_Rechnungsdrucker = New System.Windows.Forms.ComboBox()
        Me.Label_Benutzer_Label5 = New System.Windows.Forms.Label()
        Me.TextBox_Benutzer_Passwort = New System.Windows.Forms.TextBox()
        Me.Label_Benutzer_Label4 = New System.Windows.Forms.Label()
        Me.TextBox_Benutzer_Name = New System.Windows.Forms.TextBox()
        Me.Label_Benutzer_Label3 = New System.Windows.Forms.Label()
        Me.Label_Benutzer_Label1 = New System.Windows.Forms.Label()
        Me.ComboBox_Benutzer_Benutzer = New System.Windows.Forms.ComboBox()
        Me.Label_Benutzer_Label2 = New System.Windows.Forms.Label()
        Me.Button_Benutzer_Speichern = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ButtonMenueSonstiges = New System.Windows.Forms.Button()
        Me.Panel_Fiskal = New System.Windows.Forms.Panel()
        Me.Panel_FiscalInner = New System.Windows.Forms.Panel()
        Me.lbl_node = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CheckBox_EFSTAverwenden = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox_Kassennummer = New System.Windows.Forms.TextBox()
        Me.LinkLabel_EFSTADienst = New System.Windows.Forms.LinkLabel()
        Me.TextBox_EFSTA_IP = New System.Windows.Forms.TextBox()
        Me.Btn_statetest = New System.Windows.Forms.Button()
        Me.Button_Finanzexport = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox_AdminFiscal = New System.Windows.Forms.TextBox()
        Me.Btn_EFSTAProtokoll = New System.Windows.Forms.Button()
        Me.Btn_Echtsignatur = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Panel_Rechnung = New System.Windows.Forms.Panel()
        Me.PictureBox_Logo = New System.Windows.Forms.PictureBox()
        Me.Button_LogoAendern = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CheckBox_EsBedienteSie = New System.Windows.Forms.CheckBox()
        Me.TextBox_RechnungFusszeile = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox_Rechnungskopf = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Panel_Sonstiges = New System.Windows.Forms.Panel()
        Me.Button_ArtGruppenSpeichern = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox_PaymentLink = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip_Links = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GlobalpaymentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckBox_Handelsmodus = New System.Windows.Forms.CheckBox()
        Me.Button_SOReset = New System.Windows.Forms.Button()
        Me.CheckBox_SOAnmeldungErforderlich = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel_AGFarbe = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox_AGSteuer = New System.Windows.Forms.ComboBox()
        Me.ComboBox_AGDrucker = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox_AGName = New System.Windows.Forms.TextBox()
        Me.ComboBox_AGListe = New System.Windows.Forms.ComboBox()
        Me.CheckBox_SOInternerBelegdruck = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        CType(Me.PictureBox_PfeilBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Back.SuspendLayout()
        Me.Panel_Lizenz.SuspendLayout()
        CType(Me.PictureBox_Lizenz_UnoLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Benutzer.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Fiskal.SuspendLayout()
        Me.Panel_FiscalInner.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Rechnung.SuspendLayout()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Sonstiges.SuspendLayout()
        Me.ContextMenuStrip_Links.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label_System
        '
        Me.Label_System.AutoSize = True
        Me.Label_System.BackColor = System.Drawing.Color.Transparent
        Me.Label_System.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_System.ForeColor = System.Drawing.Color.White
        Me.Label_System.Location = New System.Drawing.Point(66, 6)
        Me.Label_System.Name = "Label_System"
        Me.Label_System.Size = New System.Drawing.Size(122, 39)
        Me.Label_System.TabIndex = 706
        Me.Label_System.Text = "System"
        '
        'PictureBox_PfeilBack
        '
        Me.PictureBox_PfeilBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox_PfeilBack.Image = My.Resources.Resources.Pfeil_links
        Me.PictureBox_PfeilBack.Location = New System.Drawing.Point(7, 6)
        Me.PictureBox_PfeilBack.Name = "PictureBox_PfeilBack"
        Me.PictureBox_PfeilBack.Size = New System.Drawing.Size(41, 38)
        Me.PictureBox_PfeilBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_PfeilBack.TabIndex = 707
        Me.PictureBox_PfeilBack.TabStop = False
        '
        'Panel_Back
        '
        Me.Panel_Back.Controls.Add(Me.PictureBox_PfeilBack)
        Me.Panel_Back.Controls.Add(Me.Label_System)
        Me.Panel_Back.Location = New System.Drawing.Point(5, 6)
        Me.Panel_Back.Name = "Panel_Back"
        Me.Panel_Back.Size = New System.Drawing.Size(301, 51)
        Me.Panel_Back.TabIndex = 708
        '
        'ButtonMenueRechnungen
        '
        Me.ButtonMenueRechnungen.BackColor = System.Drawing.Color.DodgerBlue
        Me.ButtonMenueRechnungen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenueRechnungen.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMenueRechnungen.ForeColor = System.Drawing.Color.White
        Me.ButtonMenueRechnungen.Location = New System.Drawing.Point(426, 62)
        Me.ButtonMenueRechnungen.Name = "ButtonMenueRechnungen"
        Me.ButtonMenueRechnungen.Size = New System.Drawing.Size(282, 110)
        Me.ButtonMenueRechnungen.TabIndex = 711
        Me.ButtonMenueRechnungen.Tag = "0"
        Me.ButtonMenueRechnungen.Text = "Rechnung gestalten"
        Me.ButtonMenueRechnungen.UseVisualStyleBackColor = False
        '
        'ButtonMenueBenutzer
        '
        Me.ButtonMenueBenutzer.BackColor = System.Drawing.Color.DodgerBlue
        Me.ButtonMenueBenutzer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenueBenutzer.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMenueBenutzer.ForeColor = System.Drawing.Color.White
        Me.ButtonMenueBenutzer.Location = New System.Drawing.Point(12, 62)
        Me.ButtonMenueBenutzer.Name = "ButtonMenueBenutzer"
        Me.ButtonMenueBenutzer.Size = New System.Drawing.Size(243, 110)
        Me.ButtonMenueBenutzer.TabIndex = 709
        Me.ButtonMenueBenutzer.Tag = "0"
        Me.ButtonMenueBenutzer.Text = "Benutzer"
        Me.ButtonMenueBenutzer.UseVisualStyleBackColor = False
        '
        'ButtonMenueFiskal
        '
        Me.ButtonMenueFiskal.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.ButtonMenueFiskal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenueFiskal.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMenueFiskal.ForeColor = System.Drawing.Color.White
        Me.ButtonMenueFiskal.Location = New System.Drawing.Point(12, 177)
        Me.ButtonMenueFiskal.Name = "ButtonMenueFiskal"
        Me.ButtonMenueFiskal.Size = New System.Drawing.Size(201, 110)
        Me.ButtonMenueFiskal.TabIndex = 712
        Me.ButtonMenueFiskal.Tag = "0"
        Me.ButtonMenueFiskal.Text = "Fiskal"
        Me.ButtonMenueFiskal.UseVisualStyleBackColor = False
        '
        'ButtonMenueLizenz
        '
        Me.ButtonMenueLizenz.BackColor = System.Drawing.Color.Orange
        Me.ButtonMenueLizenz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenueLizenz.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMenueLizenz.ForeColor = System.Drawing.Color.White
        Me.ButtonMenueLizenz.Location = New System.Drawing.Point(261, 62)
        Me.ButtonMenueLizenz.Name = "ButtonMenueLizenz"
        Me.ButtonMenueLizenz.Size = New System.Drawing.Size(159, 110)
        Me.ButtonMenueLizenz.TabIndex = 714
        Me.ButtonMenueLizenz.Tag = "0"
        Me.ButtonMenueLizenz.Text = "Lizenz"
        Me.ButtonMenueLizenz.UseVisualStyleBackColor = False
        '
        'Panel_Lizenz
        '
        Me.Panel_Lizenz.BackColor = System.Drawing.Color.Black
        Me.Panel_Lizenz.Controls.Add(Me.Panel_Progressbar)
        Me.Panel_Lizenz.Controls.Add(Me.Button_Update)
        Me.Panel_Lizenz.Controls.Add(Me.Button_Datensicherung)
        Me.Panel_Lizenz.Controls.Add(Me.Button_Lizenz_Speichern)
        Me.Panel_Lizenz.Controls.Add(Me.TextBox_Lizenz_Seriennummer)
        Me.Panel_Lizenz.Controls.Add(Me.Label_Lizenz_Infos)
        Me.Panel_Lizenz.Controls.Add(Me.PictureBox_Lizenz_UnoLogo)
        Me.Panel_Lizenz.Controls.Add(Me.Label_Lizenz_Label3)
        Me.Panel_Lizenz.Controls.Add(Me.Label_Lizenz_Label1)
        Me.Panel_Lizenz.Location = New System.Drawing.Point(12, 293)
        Me.Panel_Lizenz.Name = "Panel_Lizenz"
        Me.Panel_Lizenz.Size = New System.Drawing.Size(696, 975)
        Me.Panel_Lizenz.TabIndex = 715
        '
        'Panel_Progressbar
        '
        Me.Panel_Progressbar.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel_Progressbar.Location = New System.Drawing.Point(494, 551)
        Me.Panel_Progressbar.Name = "Panel_Progressbar"
        Me.Panel_Progressbar.Size = New System.Drawing.Size(150, 150)
        Me.Panel_Progressbar.TabIndex = 732
        '
        'Button_Update
        '
        Me.Button_Update.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Update.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Update.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Update.ForeColor = System.Drawing.Color.White
        Me.Button_Update.Location = New System.Drawing.Point(21, 735)
        Me.Button_Update.Name = "Button_Update"
        Me.Button_Update.Size = New System.Drawing.Size(660, 110)
        Me.Button_Update.TabIndex = 730
        Me.Button_Update.Tag = "0"
        Me.Button_Update.Text = "Programmupdate"
        Me.Button_Update.UseVisualStyleBackColor = False
        '
        'Button_Datensicherung
        '
        Me.Button_Datensicherung.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_Datensicherung.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Datensicherung.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Datensicherung.ForeColor = System.Drawing.Color.White
        Me.Button_Datensicherung.Location = New System.Drawing.Point(21, 851)
        Me.Button_Datensicherung.Name = "Button_Datensicherung"
        Me.Button_Datensicherung.Size = New System.Drawing.Size(660, 110)
        Me.Button_Datensicherung.TabIndex = 729
        Me.Button_Datensicherung.Tag = "0"
        Me.Button_Datensicherung.Text = "Datensicherung"
        Me.Button_Datensicherung.UseVisualStyleBackColor = False
        '
        'Button_Lizenz_Speichern
        '
        Me.Button_Lizenz_Speichern.BackColor = System.Drawing.Color.Orange
        Me.Button_Lizenz_Speichern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Lizenz_Speichern.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Lizenz_Speichern.ForeColor = System.Drawing.Color.White
        Me.Button_Lizenz_Speichern.Location = New System.Drawing.Point(3, 189)
        Me.Button_Lizenz_Speichern.Name = "Button_Lizenz_Speichern"
        Me.Button_Lizenz_Speichern.Size = New System.Drawing.Size(690, 110)
        Me.Button_Lizenz_Speichern.TabIndex = 718
        Me.Button_Lizenz_Speichern.Tag = "0"
        Me.Button_Lizenz_Speichern.Text = "Eingabe speichern " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "und Lizenz" &
    "en abrufen"
        Me.Button_Lizenz_Speichern.UseVisualStyleBackColor = False
        Me.Button_Lizenz_Speichern.Visible = False
        '
        'TextBox_Lizenz_Seriennummer
        '
        Me.TextBox_Lizenz_Seriennummer.BackColor = System.Drawing.Color.White
        Me.TextBox_Lizenz_Seriennummer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Lizenz_Seriennummer.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox_Lizenz_Seriennummer.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Lizenz_Seriennummer.Location = New System.Drawing.Point(102, 107)
        Me.TextBox_Lizenz_Seriennummer.MaxLength = 17
        Me.TextBox_Lizenz_Seriennummer.Name = "TextBox_Lizenz_Seriennummer"
        Me.TextBox_Lizenz_Seriennummer.Size = New System.Drawing.Size(518, 61)
        Me.TextBox_Lizenz_Seriennummer.TabIndex = 712
        Me.TextBox_Lizenz_Seriennummer.Text = "99999-99999999-99"
        Me.TextBox_Lizenz_Seriennummer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label_Lizenz_Infos
        '
        Me.Label_Lizenz_Infos.AutoSize = True
        Me.Label_Lizenz_Infos.BackColor = System.Drawing.Color.Transparent
        Me.Label_Lizenz_Infos.Font = New System.Drawing.Font("Microsoft YaHei UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Lizenz_Infos.ForeColor = System.Drawing.Color.Orange
        Me.Label_Lizenz_Infos.Location = New System.Drawing.Point(408, 355)
        Me.Label_Lizenz_Infos.Name = "Label_Lizenz_Infos"
        Me.Label_Lizenz_Infos.Size = New System.Drawing.Size(247, 155)
        Me.Label_Lizenz_Infos.TabIndex = 711
        Me.Label_Lizenz_Infos.Text = "Vollversion" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "363 Tage" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Version 03.11.2023" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "24.03.2024"
        '
        'PictureBox_Lizenz_UnoLogo
        '
        Me.PictureBox_Lizenz_UnoLogo.Image = My.Resources.Resources.talvelialogo
        Me.PictureBox_Lizenz_UnoLogo.Location = New System.Drawing.Point(207, 584)
        Me.PictureBox_Lizenz_UnoLogo.Name = "PictureBox_Lizenz_UnoLogo"
        Me.PictureBox_Lizenz_UnoLogo.Size = New System.Drawing.Size(263, 85)
        Me.PictureBox_Lizenz_UnoLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Lizenz_UnoLogo.TabIndex = 710
        Me.PictureBox_Lizenz_UnoLogo.TabStop = False
        '
        'Label_Lizenz_Label3
        '
        Me.Label_Lizenz_Label3.AutoSize = True
        Me.Label_Lizenz_Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label_Lizenz_Label3.Font = New System.Drawing.Font("Microsoft YaHei UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Lizenz_Label3.ForeColor = System.Drawing.Color.White
        Me.Label_Lizenz_Label3.Location = New System.Drawing.Point(15, 355)
        Me.Label_Lizenz_Label3.Name = "Label_Lizenz_Label3"
        Me.Label_Lizenz_Label3.Size = New System.Drawing.Size(376, 155)
        Me.Label_Lizenz_Label3.TabIndex = 709
        Me.Label_Lizenz_Label3.Text = "Lizenzart:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Laufzeit:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Verfügbare Monatslizenzen:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Versionsn" &
    "ummer:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Nächstes Update erforderlich:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label_Lizenz_Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_Lizenz_Label1
        '
        Me.Label_Lizenz_Label1.AutoSize = True
        Me.Label_Lizenz_Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label_Lizenz_Label1.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Lizenz_Label1.ForeColor = System.Drawing.Color.White
        Me.Label_Lizenz_Label1.Location = New System.Drawing.Point(142, 65)
        Me.Label_Lizenz_Label1.Name = "Label_Lizenz_Label1"
        Me.Label_Lizenz_Label1.Size = New System.Drawing.Size(411, 39)
        Me.Label_Lizenz_Label1.TabIndex = 707
        Me.Label_Lizenz_Label1.Text = "TalveLia Server Lizenz:"
        '
        'Panel_Benutzer
        '
        Me.Panel_Benutzer.BackColor = System.Drawing.Color.Black
        Me.Panel_Benutzer.Controls.Add(Me.ComboBox_Anzeige)
        Me.Panel_Benutzer.Controls.Add(Me.Label1)
        Me.Panel_Benutzer.Controls.Add(Me.ComboBox_Benutzer_Rechte)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label7)
        Me.Panel_Benutzer.Controls.Add(Me.ComboBox_Benutzer_Druckeroptionen)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label6)
        Me.Panel_Benutzer.Controls.Add(Me.ComboBox_Benutzer_Rechnungsdrucker)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label5)
        Me.Panel_Benutzer.Controls.Add(Me.TextBox_Benutzer_Passwort)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label4)
        Me.Panel_Benutzer.Controls.Add(Me.TextBox_Benutzer_Name)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label3)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label1)
        Me.Panel_Benutzer.Controls.Add(Me.ComboBox_Benutzer_Benutzer)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label2)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Benutzer_Speichern)
        Me.Panel_Benutzer.Controls.Add(Me.PictureBox1)
        Me.Panel_Benutzer.Location = New System.Drawing.Point(1255, 62)
        Me.Panel_Benutzer.Name = "Panel_Benutzer"
        Me.Panel_Benutzer.Size = New System.Drawing.Size(828, 788)
        Me.Panel_Benutzer.TabIndex = 716
        '
        'ComboBox_Anzeige
        '
        Me.ComboBox_Anzeige.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Anzeige.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Anzeige.FormattingEnabled = True
        Me.ComboBox_Anzeige.Items.AddRange(New Object() {"Smartphone", "Tablet klein", "Tablet groß", "Smart Mobile M", "Smart Mobile V"})
        Me.ComboBox_Anzeige.Location = New System.Drawing.Point(21, 761)
        Me.ComboBox_Anzeige.Name = "ComboBox_Anzeige"
        Me.ComboBox_Anzeige.Size = New System.Drawing.Size(656, 72)
        Me.ComboBox_Anzeige.TabIndex = 732
        Me.ComboBox_Anzeige.Text = "-"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(14, 718)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(220, 39)
        Me.Label1.TabIndex = 731
        Me.Label1.Text = "Anzeigegerät:"
        '
        'ComboBox_Benutzer_Rechte
        '
        Me.ComboBox_Benutzer_Rechte.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Benutzer_Rechte.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Benutzer_Rechte.FormattingEnabled = True
        Me.ComboBox_Benutzer_Rechte.Items.AddRange(New Object() {"Mitarbeiter", "Mitarbeiter Storno", "Assistent", "Administrator"})
        Me.ComboBox_Benutzer_Rechte.Location = New System.Drawing.Point(16, 460)
        Me.ComboBox_Benutzer_Rechte.Name = "ComboBox_Benutzer_Rechte"
        Me.ComboBox_Benutzer_Rechte.Size = New System.Drawing.Size(661, 72)
        Me.ComboBox_Benutzer_Rechte.TabIndex = 728
        Me.ComboBox_Benutzer_Rechte.Text = "Administrator"
        '
        'Label_Benutzer_Label7
        '
        Me.Label_Benutzer_Label7.AutoSize = True
        Me.Label_Benutzer_Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label7.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Benutzer_Label7.ForeColor = System.Drawing.Color.White
        Me.Label_Benutzer_Label7.Location = New System.Drawing.Point(14, 417)
        Me.Label_Benutzer_Label7.Name = "Label_Benutzer_Label7"
        Me.Label_Benutzer_Label7.Size = New System.Drawing.Size(125, 39)
        Me.Label_Benutzer_Label7.TabIndex = 727
        Me.Label_Benutzer_Label7.Text = "Rechte:"
        '
        'ComboBox_Benutzer_Druckeroptionen
        '
        Me.ComboBox_Benutzer_Druckeroptionen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Benutzer_Druckeroptionen.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Benutzer_Druckeroptionen.FormattingEnabled = True
        Me.ComboBox_Benutzer_Druckeroptionen.Items.AddRange(New Object() {"80 mm", "58 mm"})
        Me.ComboBox_Benutzer_Druckeroptionen.Location = New System.Drawing.Point(478, 618)
        Me.ComboBox_Benutzer_Druckeroptionen.Name = "ComboBox_Benutzer_Druckeroptionen"
        Me.ComboBox_Benutzer_Druckeroptionen.Size = New System.Drawing.Size(199, 72)
        Me.ComboBox_Benutzer_Druckeroptionen.TabIndex = 726
        Me.ComboBox_Benutzer_Druckeroptionen.Text = "-"
        '
        'Label_Benutzer_Label6
        '
        Me.Label_Benutzer_Label6.AutoSize = True
        Me.Label_Benutzer_Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label6.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Benutzer_Label6.ForeColor = System.Drawing.Color.White
        Me.Label_Benutzer_Label6.Location = New System.Drawing.Point(471, 575)
        Me.Label_Benutzer_Label6.Name = "Label_Benutzer_Label6"
        Me.Label_Benutzer_Label6.Size = New System.Drawing.Size(163, 39)
        Me.Label_Benutzer_Label6.TabIndex = 725
        Me.Label_Benutzer_Label6.Text = "Optionen:"
        '
        'ComboBox_Benutzer_Rechnungsdrucker
        '
        Me.ComboBox_Benutzer_Rechnungsdrucker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Benutzer_Rechnungsdrucker.DropDownHeight = 500
        Me.ComboBox_Benutzer_Rechnungsdrucker.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Benutzer_Rechnungsdrucker.FormattingEnabled = True
        Me.ComboBox_Benutzer_Rechnungsdrucker.IntegralHeight = False
        Me.ComboBox_Benutzer_Rechnungsdrucker.Location = New System.Drawing.Point(16, 618)
        Me.ComboBox_Benutzer_Rechnungsdrucker.Name = "ComboBox_Benutzer_Rechnungsdrucker"
        Me.ComboBox_Benutzer_Rechnungsdrucker.Size = New System.Drawing.Size(454, 72)
        Me.ComboBox_Benutzer_Rechnungsdrucker.TabIndex = 724
        Me.ComboBox_Benutzer_Rechnungsdrucker.Text = "Mobildrucker 1"
        '
        'Label_Benutzer_Label5
        '
        Me.Label_Benutzer_Label5.AutoSize = True
        Me.Label_Benutzer_Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label5.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Benutzer_Label5.ForeColor = System.Drawing.Color.White
        Me.Label_Benutzer_Label5.Location = New System.Drawing.Point(14, 575)
        Me.Label_Benutzer_Label5.Name = "Label_Benutzer_Label5"
        Me.Label_Benutzer_Label5.Size = New System.Drawing.Size(384, 39)
        Me.Label_Benutzer_Label5.TabIndex = 723
        Me.Label_Benutzer_Label5.Text = "Drucker für Rechnungen:"
        '
        'TextBox_Benutzer_Passwort
        '
        Me.TextBox_Benutzer_Passwort.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox_Benutzer_Passwort.Location = New System.Drawing.Point(478, 313)
        Me.TextBox_Benutzer_Passwort.Name = "TextBox_Benutzer_Passwort"
        Me.TextBox_Benutzer_Passwort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_Benutzer_Passwort.Size = New System.Drawing.Size(199, 68)
        Me.TextBox_Benutzer_Passwort.TabIndex = 722
        '
        'Label_Benutzer_Label4
        '
        Me.Label_Benutzer_Label4.AutoSize = True
        Me.Label_Benutzer_Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label4.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Benutzer_Label4.ForeColor = System.Drawing.Color.White
        Me.Label_Benutzer_Label4.Location = New System.Drawing.Point(471, 271)
        Me.Label_Benutzer_Label4.Name = "Label_Benutzer_Label4"
        Me.Label_Benutzer_Label4.Size = New System.Drawing.Size(157, 39)
        Me.Label_Benutzer_Label4.TabIndex = 721
        Me.Label_Benutzer_Label4.Text = "Passwort:"
        '
        'TextBox_Benutzer_Name
        '
        Me.TextBox_Benutzer_Name.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox_Benutzer_Name.Location = New System.Drawing.Point(16, 313)
        Me.TextBox_Benutzer_Name.Name = "TextBox_Benutzer_Name"
        Me.TextBox_Benutzer_Name.Size = New System.Drawing.Size(454, 68)
        Me.TextBox_Benutzer_Name.TabIndex = 720
        '
        'Label_Benutzer_Label3
        '
        Me.Label_Benutzer_Label3.AutoSize = True
        Me.Label_Benutzer_Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label3.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Benutzer_Label3.ForeColor = System.Drawing.Color.White
        Me.Label_Benutzer_Label3.Location = New System.Drawing.Point(9, 271)
        Me.Label_Benutzer_Label3.Name = "Label_Benutzer_Label3"
        Me.Label_Benutzer_Label3.Size = New System.Drawing.Size(112, 39)
        Me.Label_Benutzer_Label3.TabIndex = 719
        Me.Label_Benutzer_Label3.Text = "Name:"
        '
        'Label_Benutzer_Label1
        '
        Me.Label_Benutzer_Label1.AutoSize = True
        Me.Label_Benutzer_Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label1.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.Label_Benutzer_Label1.ForeColor = System.Drawing.Color.Orange
        Me.Label_Benutzer_Label1.Location = New System.Drawing.Point(14, 14)
        Me.Label_Benutzer_Label1.Name = "Label_Benutzer_Label1"
        Me.Label_Benutzer_Label1.Size = New System.Drawing.Size(244, 64)
        Me.Label_Benutzer_Label1.TabIndex = 718
        Me.Label_Benutzer_Label1.Text = "Benutzer"
        '
        'ComboBox_Benutzer_Benutzer
        '
        Me.ComboBox_Benutzer_Benutzer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Benutzer_Benutzer.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Benutzer_Benutzer.FormattingEnabled = True
        Me.ComboBox_Benutzer_Benutzer.Location = New System.Drawing.Point(16, 160)
        Me.ComboBox_Benutzer_Benutzer.Name = "ComboBox_Benutzer_Benutzer"
        Me.ComboBox_Benutzer_Benutzer.Size = New System.Drawing.Size(661, 72)
        Me.ComboBox_Benutzer_Benutzer.TabIndex = 717
        Me.ComboBox_Benutzer_Benutzer.Text = "9089 - Lokaler Benutzer"
        '
        'Label_Benutzer_Label2
        '
        Me.Label_Benutzer_Label2.AutoSize = True
        Me.Label_Benutzer_Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label2.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Benutzer_Label2.ForeColor = System.Drawing.Color.White
        Me.Label_Benutzer_Label2.Location = New System.Drawing.Point(9, 115)
        Me.Label_Benutzer_Label2.Name = "Label_Benutzer_Label2"
        Me.Label_Benutzer_Label2.Size = New System.Drawing.Size(565, 39)
        Me.Label_Benutzer_Label2.TabIndex = 716
        Me.Label_Benutzer_Label2.Text = "Benutzer zur Bearbeitung auswählen:"
        '
        'Button_Benutzer_Speichern
        '
        Me.Button_Benutzer_Speichern.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_Benutzer_Speichern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Benutzer_Speichern.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Benutzer_Speichern.ForeColor = System.Drawing.Color.White
        Me.Button_Benutzer_Speichern.Location = New System.Drawing.Point(16, 851)
        Me.Button_Benutzer_Speichern.Name = "Button_Benutzer_Speichern"
        Me.Button_Benutzer_Speichern.Size = New System.Drawing.Size(665, 110)
        Me.Button_Benutzer_Speichern.TabIndex = 715
        Me.Button_Benutzer_Speichern.Tag = "0"
        Me.Button_Benutzer_Speichern.Text = "Benutzer speichern"
        Me.Button_Benutzer_Speichern.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.talvelialogo
        Me.PictureBox1.Location = New System.Drawing.Point(418, 14)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(263, 85)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 710
        Me.PictureBox1.TabStop = False
        '
        'ButtonMenueSonstiges
        '
        Me.ButtonMenueSonstiges.BackColor = System.Drawing.Color.OrangeRed
        Me.ButtonMenueSonstiges.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMenueSonstiges.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMenueSonstiges.ForeColor = System.Drawing.Color.White
        Me.ButtonMenueSonstiges.Location = New System.Drawing.Point(219, 177)
        Me.ButtonMenueSonstiges.Name = "ButtonMenueSonstiges"
        Me.ButtonMenueSonstiges.Size = New System.Drawing.Size(489, 110)
        Me.ButtonMenueSonstiges.TabIndex = 717
        Me.ButtonMenueSonstiges.Tag = "0"
        Me.ButtonMenueSonstiges.Text = "Allgemeine Einstellungen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Artikelgruppen"
        Me.ButtonMenueSonstiges.UseVisualStyleBackColor = False
        '
        'Panel_Fiskal
        '
        Me.Panel_Fiskal.Controls.Add(Me.Panel_FiscalInner)
        Me.Panel_Fiskal.Controls.Add(Me.Button_Finanzexport)
        Me.Panel_Fiskal.Controls.Add(Me.PictureBox3)
        Me.Panel_Fiskal.Controls.Add(Me.Label9)
        Me.Panel_Fiskal.Controls.Add(Me.TextBox_AdminFiscal)
        Me.Panel_Fiskal.Controls.Add(Me.Btn_EFSTAProtokoll)
        Me.Panel_Fiskal.Controls.Add(Me.Btn_Echtsignatur)
        Me.Panel_Fiskal.Controls.Add(Me.Label2)
        Me.Panel_Fiskal.Controls.Add(Me.PictureBox2)
        Me.Panel_Fiskal.Font = New System.Drawing.Font("Microsoft YaHei UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel_Fiskal.Location = New System.Drawing.Point(743, 29)
        Me.Panel_Fiskal.Name = "Panel_Fiskal"
        Me.Panel_Fiskal.Size = New System.Drawing.Size(204, 682)
        Me.Panel_Fiskal.TabIndex = 718
        '
        'Panel_FiscalInner
        '
        Me.Panel_FiscalInner.Controls.Add(Me.lbl_node)
        Me.Panel_FiscalInner.Controls.Add(Me.Label8)
        Me.Panel_FiscalInner.Controls.Add(Me.CheckBox_EFSTAverwenden)
        Me.Panel_FiscalInner.Controls.Add(Me.Label3)
        Me.Panel_FiscalInner.Controls.Add(Me.Label5)
        Me.Panel_FiscalInner.Controls.Add(Me.TextBox_Kassennummer)
        Me.Panel_FiscalInner.Controls.Add(Me.LinkLabel_EFSTADienst)
        Me.Panel_FiscalInner.Controls.Add(Me.TextBox_EFSTA_IP)
        Me.Panel_FiscalInner.Controls.Add(Me.Btn_statetest)
        Me.Panel_FiscalInner.Enabled = False
        Me.Panel_FiscalInner.Location = New System.Drawing.Point(10, 221)
        Me.Panel_FiscalInner.Name = "Panel_FiscalInner"
        Me.Panel_FiscalInner.Size = New System.Drawing.Size(670, 568)
        Me.Panel_FiscalInner.TabIndex = 731
        '
        'lbl_node
        '
        Me.lbl_node.AutoSize = True
        Me.lbl_node.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold)
        Me.lbl_node.ForeColor = System.Drawing.Color.White
        Me.lbl_node.Location = New System.Drawing.Point(21, 239)
        Me.lbl_node.Name = "lbl_node"
        Me.lbl_node.Size = New System.Drawing.Size(324, 39)
        Me.lbl_node.TabIndex = 130
        Me.lbl_node.Text = "Register: xxxxxxxxxx"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(21, 428)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(172, 39)
        Me.Label8.TabIndex = 112
        Me.Label8.Text = "Kassen-ID:"
        '
        'CheckBox_EFSTAverwenden
        '
        Me.CheckBox_EFSTAverwenden.AutoSize = True
        Me.CheckBox_EFSTAverwenden.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold)
        Me.CheckBox_EFSTAverwenden.ForeColor = System.Drawing.Color.White
        Me.CheckBox_EFSTAverwenden.Location = New System.Drawing.Point(26, 493)
        Me.CheckBox_EFSTAverwenden.Name = "CheckBox_EFSTAverwenden"
        Me.CheckBox_EFSTAverwenden.Size = New System.Drawing.Size(619, 43)
        Me.CheckBox_EFSTAverwenden.TabIndex = 95
        Me.CheckBox_EFSTAverwenden.Text = "EFSTA Sicherheitseinrichtung aktivieren"
        Me.CheckBox_EFSTAverwenden.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(20, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(345, 39)
        Me.Label3.TabIndex = 121
        Me.Label3.Text = "IP-Adresse (127.0.0.1):"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(20, 145)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(255, 39)
        Me.Label5.TabIndex = 126
        Me.Label5.Text = "EFR Webservice:"
        '
        'TextBox_Kassennummer
        '
        Me.TextBox_Kassennummer.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold)
        Me.TextBox_Kassennummer.Location = New System.Drawing.Point(399, 425)
        Me.TextBox_Kassennummer.MaxLength = 20
        Me.TextBox_Kassennummer.Name = "TextBox_Kassennummer"
        Me.TextBox_Kassennummer.Size = New System.Drawing.Size(240, 44)
        Me.TextBox_Kassennummer.TabIndex = 115
        Me.TextBox_Kassennummer.Text = "1"
        Me.TextBox_Kassennummer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LinkLabel_EFSTADienst
        '
        Me.LinkLabel_EFSTADienst.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold)
        Me.LinkLabel_EFSTADienst.LinkColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LinkLabel_EFSTADienst.Location = New System.Drawing.Point(21, 189)
        Me.LinkLabel_EFSTADienst.Name = "LinkLabel_EFSTADienst"
        Me.LinkLabel_EFSTADienst.Size = New System.Drawing.Size(618, 46)
        Me.LinkLabel_EFSTADienst.TabIndex = 125
        Me.LinkLabel_EFSTADienst.TabStop = True
        Me.LinkLabel_EFSTADienst.Text = "http://127.0.0.1:5618/config"
        '
        'TextBox_EFSTA_IP
        '
        Me.TextBox_EFSTA_IP.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold)
        Me.TextBox_EFSTA_IP.Location = New System.Drawing.Point(398, 92)
        Me.TextBox_EFSTA_IP.MaxLength = 20
        Me.TextBox_EFSTA_IP.Name = "TextBox_EFSTA_IP"
        Me.TextBox_EFSTA_IP.Size = New System.Drawing.Size(241, 44)
        Me.TextBox_EFSTA_IP.TabIndex = 122
        Me.TextBox_EFSTA_IP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Btn_statetest
        '
        Me.Btn_statetest.BackColor = System.Drawing.Color.DodgerBlue
        Me.Btn_statetest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_statetest.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_statetest.ForeColor = System.Drawing.Color.White
        Me.Btn_statetest.Location = New System.Drawing.Point(26, 305)
        Me.Btn_statetest.Name = "Btn_statetest"
        Me.Btn_statetest.Size = New System.Drawing.Size(613, 90)
        Me.Btn_statetest.TabIndex = 728
        Me.Btn_statetest.Tag = "0"
        Me.Btn_statetest.Text = "EFR Register prüfen (/state)"
        Me.Btn_statetest.UseVisualStyleBackColor = False
        '
        'Button_Finanzexport
        '
        Me.Button_Finanzexport.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Finanzexport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Finanzexport.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Finanzexport.ForeColor = System.Drawing.Color.White
        Me.Button_Finanzexport.Location = New System.Drawing.Point(233, 815)
        Me.Button_Finanzexport.Name = "Button_Finanzexport"
        Me.Button_Finanzexport.Size = New System.Drawing.Size(209, 146)
        Me.Button_Finanzexport.TabIndex = 728
        Me.Button_Finanzexport.Tag = "0"
        Me.Button_Finanzexport.Text = "Finanz- export"
        Me.Button_Finanzexport.UseVisualStyleBackColor = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Image = My.Resources.Resources.Signaturkarteklein
        Me.PictureBox3.Location = New System.Drawing.Point(26, 106)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(152, 95)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 129
        Me.PictureBox3.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(192, 166)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(229, 39)
        Me.Label9.TabIndex = 729
        Me.Label9.Text = "Administrator:"
        '
        'TextBox_AdminFiscal
        '
        Me.TextBox_AdminFiscal.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold)
        Me.TextBox_AdminFiscal.Location = New System.Drawing.Point(427, 167)
        Me.TextBox_AdminFiscal.MaxLength = 20
        Me.TextBox_AdminFiscal.Name = "TextBox_AdminFiscal"
        Me.TextBox_AdminFiscal.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_AdminFiscal.Size = New System.Drawing.Size(231, 44)
        Me.TextBox_AdminFiscal.TabIndex = 730
        Me.TextBox_AdminFiscal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Btn_EFSTAProtokoll
        '
        Me.Btn_EFSTAProtokoll.BackColor = System.Drawing.Color.DodgerBlue
        Me.Btn_EFSTAProtokoll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_EFSTAProtokoll.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_EFSTAProtokoll.ForeColor = System.Drawing.Color.White
        Me.Btn_EFSTAProtokoll.Location = New System.Drawing.Point(25, 815)
        Me.Btn_EFSTAProtokoll.Name = "Btn_EFSTAProtokoll"
        Me.Btn_EFSTAProtokoll.Size = New System.Drawing.Size(202, 146)
        Me.Btn_EFSTAProtokoll.TabIndex = 727
        Me.Btn_EFSTAProtokoll.Tag = "0"
        Me.Btn_EFSTAProtokoll.Text = "DEP Export"
        Me.Btn_EFSTAProtokoll.UseVisualStyleBackColor = False
        '
        'Btn_Echtsignatur
        '
        Me.Btn_Echtsignatur.BackColor = System.Drawing.Color.Orange
        Me.Btn_Echtsignatur.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Echtsignatur.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Echtsignatur.ForeColor = System.Drawing.Color.White
        Me.Btn_Echtsignatur.Location = New System.Drawing.Point(448, 815)
        Me.Btn_Echtsignatur.Name = "Btn_Echtsignatur"
        Me.Btn_Echtsignatur.Size = New System.Drawing.Size(210, 146)
        Me.Btn_Echtsignatur.TabIndex = 726
        Me.Btn_Echtsignatur.Tag = "0"
        Me.Btn_Echtsignatur.Text = "Nullbeleg"
        Me.Btn_Echtsignatur.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Orange
        Me.Label2.Location = New System.Drawing.Point(14, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(164, 64)
        Me.Label2.TabIndex = 720
        Me.Label2.Text = "Fiskal"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.talvelialogo
        Me.PictureBox2.Location = New System.Drawing.Point(418, 14)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(263, 85)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 719
        Me.PictureBox2.TabStop = False
        '
        'Panel_Rechnung
        '
        Me.Panel_Rechnung.Controls.Add(Me.PictureBox_Logo)
        Me.Panel_Rechnung.Controls.Add(Me.Button_LogoAendern)
        Me.Panel_Rechnung.Controls.Add(Me.Label10)
        Me.Panel_Rechnung.Controls.Add(Me.CheckBox_EsBedienteSie)
        Me.Panel_Rechnung.Controls.Add(Me.TextBox_RechnungFusszeile)
        Me.Panel_Rechnung.Controls.Add(Me.Label6)
        Me.Panel_Rechnung.Controls.Add(Me.TextBox_Rechnungskopf)
        Me.Panel_Rechnung.Controls.Add(Me.Label4)
        Me.Panel_Rechnung.Controls.Add(Me.Label12)
        Me.Panel_Rechnung.Controls.Add(Me.PictureBox5)
        Me.Panel_Rechnung.Font = New System.Drawing.Font("Microsoft YaHei UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel_Rechnung.Location = New System.Drawing.Point(1730, 26)
        Me.Panel_Rechnung.Name = "Panel_Rechnung"
        Me.Panel_Rechnung.Size = New System.Drawing.Size(521, 700)
        Me.Panel_Rechnung.TabIndex = 719
        '
        'PictureBox_Logo
        '
        Me.PictureBox_Logo.Image = My.Resources.Resources.talvelialogo
        Me.PictureBox_Logo.Location = New System.Drawing.Point(365, 185)
        Me.PictureBox_Logo.Name = "PictureBox_Logo"
        Me.PictureBox_Logo.Size = New System.Drawing.Size(309, 143)
        Me.PictureBox_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Logo.TabIndex = 738
        Me.PictureBox_Logo.TabStop = False
        '
        'Button_LogoAendern
        '
        Me.Button_LogoAendern.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_LogoAendern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_LogoAendern.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_LogoAendern.ForeColor = System.Drawing.Color.White
        Me.Button_LogoAendern.Location = New System.Drawing.Point(25, 200)
        Me.Button_LogoAendern.Name = "Button_LogoAendern"
        Me.Button_LogoAendern.Size = New System.Drawing.Size(328, 110)
        Me.Button_LogoAendern.TabIndex = 736
        Me.Button_LogoAendern.Tag = "0"
        Me.Button_LogoAendern.Text = "aktivieren / deaktivieren"
        Me.Button_LogoAendern.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(30, 156)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(98, 39)
        Me.Label10.TabIndex = 735
        Me.Label10.Text = "Logo:"
        '
        'CheckBox_EsBedienteSie
        '
        Me.CheckBox_EsBedienteSie.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_EsBedienteSie.Checked = True
        Me.CheckBox_EsBedienteSie.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_EsBedienteSie.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_EsBedienteSie.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_EsBedienteSie.Location = New System.Drawing.Point(25, 714)
        Me.CheckBox_EsBedienteSie.Name = "CheckBox_EsBedienteSie"
        Me.CheckBox_EsBedienteSie.Size = New System.Drawing.Size(649, 56)
        Me.CheckBox_EsBedienteSie.TabIndex = 734
        Me.CheckBox_EsBedienteSie.Text = "✓ ""Es bediente Sie ..."" andrucken"
        Me.CheckBox_EsBedienteSie.UseVisualStyleBackColor = True
        '
        'TextBox_RechnungFusszeile
        '
        Me.TextBox_RechnungFusszeile.Font = New System.Drawing.Font("Microsoft YaHei UI", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_RechnungFusszeile.Location = New System.Drawing.Point(25, 830)
        Me.TextBox_RechnungFusszeile.Multiline = True
        Me.TextBox_RechnungFusszeile.Name = "TextBox_RechnungFusszeile"
        Me.TextBox_RechnungFusszeile.Size = New System.Drawing.Size(649, 131)
        Me.TextBox_RechnungFusszeile.TabIndex = 733
        Me.TextBox_RechnungFusszeile.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(18, 779)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(302, 39)
        Me.Label6.TabIndex = 732
        Me.Label6.Text = "Rechnung Fußzeile:"
        '
        'TextBox_Rechnungskopf
        '
        Me.TextBox_Rechnungskopf.Font = New System.Drawing.Font("Microsoft YaHei UI", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_Rechnungskopf.Location = New System.Drawing.Point(25, 374)
        Me.TextBox_Rechnungskopf.Multiline = True
        Me.TextBox_Rechnungskopf.Name = "TextBox_Rechnungskopf"
        Me.TextBox_Rechnungskopf.Size = New System.Drawing.Size(649, 315)
        Me.TextBox_Rechnungskopf.TabIndex = 731
        Me.TextBox_Rechnungskopf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(18, 332)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(253, 39)
        Me.Label4.TabIndex = 730
        Me.Label4.Text = "Rechnungskopf:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.ForeColor = System.Drawing.Color.Orange
        Me.Label12.Location = New System.Drawing.Point(14, 14)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(285, 128)
        Me.Label12.TabIndex = 720
        Me.Label12.Text = "Rechnung " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "gestalten"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.talvelialogo
        Me.PictureBox5.Location = New System.Drawing.Point(418, 14)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(263, 85)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox5.TabIndex = 719
        Me.PictureBox5.TabStop = False
        '
        'Panel_Sonstiges
        '
        Me.Panel_Sonstiges.Controls.Add(Me.Button_ArtGruppenSpeichern)
        Me.Panel_Sonstiges.Controls.Add(Me.Label17)
        Me.Panel_Sonstiges.Controls.Add(Me.TextBox_PaymentLink)
        Me.Panel_Sonstiges.Controls.Add(Me.CheckBox_Handelsmodus)
        Me.Panel_Sonstiges.Controls.Add(Me.Button_SOReset)
        Me.Panel_Sonstiges.Controls.Add(Me.CheckBox_SOAnmeldungErforderlich)
        Me.Panel_Sonstiges.Controls.Add(Me.Label7)
        Me.Panel_Sonstiges.Controls.Add(Me.Panel_AGFarbe)
        Me.Panel_Sonstiges.Controls.Add(Me.Label16)
        Me.Panel_Sonstiges.Controls.Add(Me.Label15)
        Me.Panel_Sonstiges.Controls.Add(Me.ComboBox_AGSteuer)
        Me.Panel_Sonstiges.Controls.Add(Me.ComboBox_AGDrucker)
        Me.Panel_Sonstiges.Controls.Add(Me.Label14)
        Me.Panel_Sonstiges.Controls.Add(Me.Label13)
        Me.Panel_Sonstiges.Controls.Add(Me.TextBox_AGName)
        Me.Panel_Sonstiges.Controls.Add(Me.ComboBox_AGListe)
        Me.Panel_Sonstiges.Controls.Add(Me.CheckBox_SOInternerBelegdruck)
        Me.Panel_Sonstiges.Controls.Add(Me.Label11)
        Me.Panel_Sonstiges.Controls.Add(Me.PictureBox4)
        Me.Panel_Sonstiges.Font = New System.Drawing.Font("Microsoft YaHei UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel_Sonstiges.Location = New System.Drawing.Point(1022, 98)
        Me.Panel_Sonstiges.Name = "Panel_Sonstiges"
        Me.Panel_Sonstiges.Size = New System.Drawing.Size(756, 1077)
        Me.Panel_Sonstiges.TabIndex = 720
        '
        'Button_ArtGruppenSpeichern
        '
        Me.Button_ArtGruppenSpeichern.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_ArtGruppenSpeichern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ArtGruppenSpeichern.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_ArtGruppenSpeichern.ForeColor = System.Drawing.Color.White
        Me.Button_ArtGruppenSpeichern.Location = New System.Drawing.Point(563, 885)
        Me.Button_ArtGruppenSpeichern.Name = "Button_ArtGruppenSpeichern"
        Me.Button_ArtGruppenSpeichern.Size = New System.Drawing.Size(117, 72)
        Me.Button_ArtGruppenSpeichern.TabIndex = 755
        Me.Button_ArtGruppenSpeichern.Tag = "0"
        Me.Button_ArtGruppenSpeichern.Text = "OK"
        Me.Button_ArtGruppenSpeichern.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(27, 315)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(159, 78)
        Me.Label17.TabIndex = 754
        Me.Label17.Text = "Payment-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Link:"
        '
        'TextBox_PaymentLink
        '
        Me.TextBox_PaymentLink.ContextMenuStrip = Me.ContextMenuStrip_Links
        Me.TextBox_PaymentLink.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox_PaymentLink.Location = New System.Drawing.Point(225, 316)
        Me.TextBox_PaymentLink.Name = "TextBox_PaymentLink"
        Me.TextBox_PaymentLink.Size = New System.Drawing.Size(455, 68)
        Me.TextBox_PaymentLink.TabIndex = 753
        '
        'ContextMenuStrip_Links
        '
        Me.ContextMenuStrip_Links.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold)
        Me.ContextMenuStrip_Links.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GlobalpaymentsToolStripMenuItem})
        Me.ContextMenuStrip_Links.Name = "ContextMenuStrip_Benutzer"
        Me.ContextMenuStrip_Links.Size = New System.Drawing.Size(386, 54)
        '
        'GlobalpaymentsToolStripMenuItem
        '
        Me.GlobalpaymentsToolStripMenuItem.Name = "GlobalpaymentsToolStripMenuItem"
        Me.GlobalpaymentsToolStripMenuItem.Size = New System.Drawing.Size(385, 50)
        Me.GlobalpaymentsToolStripMenuItem.Text = "Globalpayments"
        '
        'CheckBox_Handelsmodus
        '
        Me.CheckBox_Handelsmodus.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_Handelsmodus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Handelsmodus.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_Handelsmodus.Location = New System.Drawing.Point(26, 243)
        Me.CheckBox_Handelsmodus.Name = "CheckBox_Handelsmodus"
        Me.CheckBox_Handelsmodus.Size = New System.Drawing.Size(655, 56)
        Me.CheckBox_Handelsmodus.TabIndex = 752
        Me.CheckBox_Handelsmodus.Text = "✓ Handelskasse aktiv"
        Me.CheckBox_Handelsmodus.UseVisualStyleBackColor = True
        '
        'Button_SOReset
        '
        Me.Button_SOReset.BackColor = System.Drawing.Color.OrangeRed
        Me.Button_SOReset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_SOReset.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_SOReset.ForeColor = System.Drawing.Color.White
        Me.Button_SOReset.Location = New System.Drawing.Point(26, 421)
        Me.Button_SOReset.Name = "Button_SOReset"
        Me.Button_SOReset.Size = New System.Drawing.Size(655, 110)
        Me.Button_SOReset.TabIndex = 751
        Me.Button_SOReset.Tag = "0"
        Me.Button_SOReset.Text = "Reset / Nullstellung - alle Buchungen werden gelöscht"
        Me.Button_SOReset.UseVisualStyleBackColor = False
        '
        'CheckBox_SOAnmeldungErforderlich
        '
        Me.CheckBox_SOAnmeldungErforderlich.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_SOAnmeldungErforderlich.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_SOAnmeldungErforderlich.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_SOAnmeldungErforderlich.Location = New System.Drawing.Point(26, 179)
        Me.CheckBox_SOAnmeldungErforderlich.Name = "CheckBox_SOAnmeldungErforderlich"
        Me.CheckBox_SOAnmeldungErforderlich.Size = New System.Drawing.Size(655, 56)
        Me.CheckBox_SOAnmeldungErforderlich.TabIndex = 750
        Me.CheckBox_SOAnmeldungErforderlich.Text = "✓ Passwörter erforderlich"
        Me.CheckBox_SOAnmeldungErforderlich.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.Orange
        Me.Label7.Location = New System.Drawing.Point(14, 549)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(395, 64)
        Me.Label7.TabIndex = 749
        Me.Label7.Text = "Artikelgruppen"
        '
        'Panel_AGFarbe
        '
        Me.Panel_AGFarbe.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Panel_AGFarbe.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel_AGFarbe.Location = New System.Drawing.Point(563, 804)
        Me.Panel_AGFarbe.Name = "Panel_AGFarbe"
        Me.Panel_AGFarbe.Size = New System.Drawing.Size(117, 71)
        Me.Panel_AGFarbe.TabIndex = 748
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(440, 825)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(106, 39)
        Me.Label16.TabIndex = 747
        Me.Label16.Text = "Farbe:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(29, 905)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(140, 39)
        Me.Label15.TabIndex = 746
        Me.Label15.Text = "Drucker:"
        '
        'ComboBox_AGSteuer
        '
        Me.ComboBox_AGSteuer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_AGSteuer.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_AGSteuer.FormattingEnabled = True
        Me.ComboBox_AGSteuer.Items.AddRange(New Object() {"80 mm", "58 mm"})
        Me.ComboBox_AGSteuer.Location = New System.Drawing.Point(226, 804)
        Me.ComboBox_AGSteuer.Name = "ComboBox_AGSteuer"
        Me.ComboBox_AGSteuer.Size = New System.Drawing.Size(199, 72)
        Me.ComboBox_AGSteuer.TabIndex = 745
        Me.ComboBox_AGSteuer.Text = "-"
        '
        'ComboBox_AGDrucker
        '
        Me.ComboBox_AGDrucker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_AGDrucker.DropDownHeight = 500
        Me.ComboBox_AGDrucker.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_AGDrucker.FormattingEnabled = True
        Me.ComboBox_AGDrucker.IntegralHeight = False
        Me.ComboBox_AGDrucker.Location = New System.Drawing.Point(226, 885)
        Me.ComboBox_AGDrucker.Name = "ComboBox_AGDrucker"
        Me.ComboBox_AGDrucker.Size = New System.Drawing.Size(320, 72)
        Me.ComboBox_AGDrucker.TabIndex = 744
        Me.ComboBox_AGDrucker.Text = "Mobildrucker 1"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(29, 825)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(177, 39)
        Me.Label14.TabIndex = 743
        Me.Label14.Text = "Steuersatz:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(29, 738)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 39)
        Me.Label13.TabIndex = 741
        Me.Label13.Text = "Name:"
        '
        'TextBox_AGName
        '
        Me.TextBox_AGName.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox_AGName.Location = New System.Drawing.Point(226, 726)
        Me.TextBox_AGName.Name = "TextBox_AGName"
        Me.TextBox_AGName.Size = New System.Drawing.Size(455, 68)
        Me.TextBox_AGName.TabIndex = 740
        '
        'ComboBox_AGListe
        '
        Me.ComboBox_AGListe.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_AGListe.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_AGListe.FormattingEnabled = True
        Me.ComboBox_AGListe.Items.AddRange(New Object() {"1 - ", "2 - ", "3 - ", "4 - ", "5 - ", "6 -"})
        Me.ComboBox_AGListe.Location = New System.Drawing.Point(25, 635)
        Me.ComboBox_AGListe.Name = "ComboBox_AGListe"
        Me.ComboBox_AGListe.Size = New System.Drawing.Size(656, 72)
        Me.ComboBox_AGListe.TabIndex = 739
        Me.ComboBox_AGListe.Text = "1 - Getränke"
        '
        'CheckBox_SOInternerBelegdruck
        '
        Me.CheckBox_SOInternerBelegdruck.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_SOInternerBelegdruck.Checked = True
        Me.CheckBox_SOInternerBelegdruck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SOInternerBelegdruck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_SOInternerBelegdruck.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_SOInternerBelegdruck.Location = New System.Drawing.Point(26, 115)
        Me.CheckBox_SOInternerBelegdruck.Name = "CheckBox_SOInternerBelegdruck"
        Me.CheckBox_SOInternerBelegdruck.Size = New System.Drawing.Size(655, 56)
        Me.CheckBox_SOInternerBelegdruck.TabIndex = 737
        Me.CheckBox_SOInternerBelegdruck.Text = "✓ interner Belegdruck aktiv"
        Me.CheckBox_SOInternerBelegdruck.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.ForeColor = System.Drawing.Color.Orange
        Me.Label11.Location = New System.Drawing.Point(14, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(262, 64)
        Me.Label11.TabIndex = 720
        Me.Label11.Text = "Sonstiges"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.talvelialogo
        Me.PictureBox4.Location = New System.Drawing.Point(418, 14)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(263, 85)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4.TabIndex = 719
        Me.PictureBox4.TabStop = False
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(1541, 13)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(76, 37)
        Me.DataGridView1.TabIndex = 721
        '
        'FRM_System
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(720, 1280)
        Me.Controls.Add(Me.Panel_Sonstiges)
        Me.Controls.Add(Me.Panel_Fiskal)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel_Benutzer)
        Me.Controls.Add(Me.Panel_Rechnung)
        Me.Controls.Add(Me.ButtonMenueSonstiges)
        Me.Controls.Add(Me.Panel_Lizenz)
        Me.Controls.Add(Me.ButtonMenueLizenz)
        Me.Controls.Add(Me.ButtonMenueFiskal)
        Me.Controls.Add(Me.ButtonMenueRechnungen)
        Me.Controls.Add(Me.ButtonMenueBenutzer)
        Me.Controls.Add(Me.Panel_Back)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_System"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FRM_System"
        CType(Me.PictureBox_PfeilBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Back.ResumeLayout(False)
        Me.Panel_Back.PerformLayout()
        Me.Panel_Lizenz.ResumeLayout(False)
        Me.Panel_Lizenz.PerformLayout()
        CType(Me.PictureBox_Lizenz_UnoLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Benutzer.ResumeLayout(False)
        Me.Panel_Benutzer.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Fiskal.ResumeLayout(False)
        Me.Panel_Fiskal.PerformLayout()
        Me.Panel_FiscalInner.ResumeLayout(False)
        Me.Panel_FiscalInner.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Rechnung.ResumeLayout(False)
        Me.Panel_Rechnung.PerformLayout()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Sonstiges.ResumeLayout(False)
        Me.Panel_Sonstiges.PerformLayout()
        Me.ContextMenuStrip_Links.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


End Class
