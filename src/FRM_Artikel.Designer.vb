<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Artikel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Artikel))
        Me.Panel_Back = New System.Windows.Forms.Panel()
        Me.PictureBox_PfeilBack = New System.Windows.Forms.PictureBox()
        Me.Label_System = New System.Windows.Forms.Label()
        Me.Panel_Benutzer = New System.Windows.Forms.Panel()
        Me.TextBox_Mengenvorwahl = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox_Folgeartikel = New System.Windows.Forms.TextBox()
        Me.Panel_AGFarbe = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox_Preis = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox_Steuer = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox_Tastenbeschriftung = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox_Artikel = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button_Loeschen = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox_Belegdrucker = New System.Windows.Forms.ComboBox()
        Me.Label_Benutzer_Label5 = New System.Windows.Forms.Label()
        Me.TextBox_Artikelbezeichnung = New System.Windows.Forms.TextBox()
        Me.Label_Benutzer_Label3 = New System.Windows.Forms.Label()
        Me.Label_Benutzer_Label1 = New System.Windows.Forms.Label()
        Me.ComboBox_AG = New System.Windows.Forms.ComboBox()
        Me.Label_Benutzer_Label2 = New System.Windows.Forms.Label()
        Me.Button_Speichern = New System.Windows.Forms.Button()
        Me.PictureBox_UnoLogo = New System.Windows.Forms.PictureBox()
        Me.Panel_Back.SuspendLayout()
        CType(Me.PictureBox_PfeilBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Benutzer.SuspendLayout()
        CType(Me.PictureBox_UnoLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel_Back
        '
        Me.Panel_Back.Controls.Add(Me.PictureBox_PfeilBack)
        Me.Panel_Back.Controls.Add(Me.Label_System)
        Me.Panel_Back.Location = New System.Drawing.Point(5, 6)
        Me.Panel_Back.Name = "Panel_Back"
        Me.Panel_Back.Size = New System.Drawing.Size(301, 51)
        Me.Panel_Back.TabIndex = 709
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
        'Label_System
        '
        Me.Label_System.AutoSize = True
        Me.Label_System.BackColor = System.Drawing.Color.Transparent
        Me.Label_System.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_System.ForeColor = System.Drawing.Color.White
        Me.Label_System.Location = New System.Drawing.Point(66, 6)
        Me.Label_System.Name = "Label_System"
        Me.Label_System.Size = New System.Drawing.Size(115, 39)
        Me.Label_System.TabIndex = 706
        Me.Label_System.Text = "Artikel"
        '
        'Panel_Benutzer
        '
        Me.Panel_Benutzer.BackColor = System.Drawing.Color.Black
        Me.Panel_Benutzer.Controls.Add(Me.TextBox_Mengenvorwahl)
        Me.Panel_Benutzer.Controls.Add(Me.Label7)
        Me.Panel_Benutzer.Controls.Add(Me.TextBox_Folgeartikel)
        Me.Panel_Benutzer.Controls.Add(Me.Panel_AGFarbe)
        Me.Panel_Benutzer.Controls.Add(Me.Label6)
        Me.Panel_Benutzer.Controls.Add(Me.TextBox_Preis)
        Me.Panel_Benutzer.Controls.Add(Me.Label5)
        Me.Panel_Benutzer.Controls.Add(Me.ComboBox_Steuer)
        Me.Panel_Benutzer.Controls.Add(Me.Label4)
        Me.Panel_Benutzer.Controls.Add(Me.TextBox_Tastenbeschriftung)
        Me.Panel_Benutzer.Controls.Add(Me.Label3)
        Me.Panel_Benutzer.Controls.Add(Me.ComboBox_Artikel)
        Me.Panel_Benutzer.Controls.Add(Me.Label2)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Loeschen)
        Me.Panel_Benutzer.Controls.Add(Me.Label1)
        Me.Panel_Benutzer.Controls.Add(Me.ComboBox_Belegdrucker)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label5)
        Me.Panel_Benutzer.Controls.Add(Me.TextBox_Artikelbezeichnung)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label3)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label1)
        Me.Panel_Benutzer.Controls.Add(Me.ComboBox_AG)
        Me.Panel_Benutzer.Controls.Add(Me.Label_Benutzer_Label2)
        Me.Panel_Benutzer.Controls.Add(Me.Button_Speichern)
        Me.Panel_Benutzer.Location = New System.Drawing.Point(12, 77)
        Me.Panel_Benutzer.Name = "Panel_Benutzer"
        Me.Panel_Benutzer.Size = New System.Drawing.Size(696, 1191)
        Me.Panel_Benutzer.TabIndex = 717
        '
        'TextBox_Mengenvorwahl
        '
        Me.TextBox_Mengenvorwahl.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox_Mengenvorwahl.Location = New System.Drawing.Point(518, 929)
        Me.TextBox_Mengenvorwahl.Name = "TextBox_Mengenvorwahl"
        Me.TextBox_Mengenvorwahl.Size = New System.Drawing.Size(159, 68)
        Me.TextBox_Mengenvorwahl.TabIndex = 7
        Me.TextBox_Mengenvorwahl.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Silver
        Me.Label7.Location = New System.Drawing.Point(16, 942)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(449, 39)
        Me.Label7.TabIndex = 752
        Me.Label7.Text = "10. Mengenvorwahl optional:"
        '
        'TextBox_Folgeartikel
        '
        Me.TextBox_Folgeartikel.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox_Folgeartikel.Location = New System.Drawing.Point(16, 853)
        Me.TextBox_Folgeartikel.Name = "TextBox_Folgeartikel"
        Me.TextBox_Folgeartikel.Size = New System.Drawing.Size(661, 68)
        Me.TextBox_Folgeartikel.TabIndex = 6
        '
        'Panel_AGFarbe
        '
        Me.Panel_AGFarbe.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Panel_AGFarbe.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel_AGFarbe.Location = New System.Drawing.Point(458, 611)
        Me.Panel_AGFarbe.Name = "Panel_AGFarbe"
        Me.Panel_AGFarbe.Size = New System.Drawing.Size(219, 67)
        Me.Panel_AGFarbe.TabIndex = 749
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(451, 564)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(141, 39)
        Me.Label6.TabIndex = 742
        Me.Label6.Text = "7. Farbe:"
        '
        'TextBox_Preis
        '
        Me.TextBox_Preis.BackColor = System.Drawing.Color.White
        Me.TextBox_Preis.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox_Preis.Location = New System.Drawing.Point(16, 611)
        Me.TextBox_Preis.Name = "TextBox_Preis"
        Me.TextBox_Preis.Size = New System.Drawing.Size(211, 68)
        Me.TextBox_Preis.TabIndex = 3
        Me.TextBox_Preis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(16, 564)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(131, 39)
        Me.Label5.TabIndex = 740
        Me.Label5.Text = "5. Preis:"
        '
        'ComboBox_Steuer
        '
        Me.ComboBox_Steuer.BackColor = System.Drawing.Color.White
        Me.ComboBox_Steuer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Steuer.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Steuer.FormattingEnabled = True
        Me.ComboBox_Steuer.Items.AddRange(New Object() {"80 mm", "58 mm"})
        Me.ComboBox_Steuer.Location = New System.Drawing.Point(233, 607)
        Me.ComboBox_Steuer.Name = "ComboBox_Steuer"
        Me.ComboBox_Steuer.Size = New System.Drawing.Size(219, 72)
        Me.ComboBox_Steuer.TabIndex = 4
        Me.ComboBox_Steuer.Text = "20,00"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(229, 564)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(212, 39)
        Me.Label4.TabIndex = 738
        Me.Label4.Text = "6. Steuersatz:"
        '
        'TextBox_Tastenbeschriftung
        '
        Me.TextBox_Tastenbeschriftung.BackColor = System.Drawing.Color.White
        Me.TextBox_Tastenbeschriftung.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox_Tastenbeschriftung.Location = New System.Drawing.Point(16, 493)
        Me.TextBox_Tastenbeschriftung.Name = "TextBox_Tastenbeschriftung"
        Me.TextBox_Tastenbeschriftung.Size = New System.Drawing.Size(661, 68)
        Me.TextBox_Tastenbeschriftung.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(16, 450)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(488, 39)
        Me.Label3.TabIndex = 736
        Me.Label3.Text = "4. Tastenbeschriftung eingeben:"
        '
        'ComboBox_Artikel
        '
        Me.ComboBox_Artikel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Artikel.DropDownHeight = 800
        Me.ComboBox_Artikel.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Artikel.FormattingEnabled = True
        Me.ComboBox_Artikel.IntegralHeight = False
        Me.ComboBox_Artikel.Items.AddRange(New Object() {""})
        Me.ComboBox_Artikel.Location = New System.Drawing.Point(16, 253)
        Me.ComboBox_Artikel.MaximumSize = New System.Drawing.Size(661, 0)
        Me.ComboBox_Artikel.Name = "ComboBox_Artikel"
        Me.ComboBox_Artikel.Size = New System.Drawing.Size(661, 72)
        Me.ComboBox_Artikel.TabIndex = 735
        Me.ComboBox_Artikel.TabStop = False
        Me.ComboBox_Artikel.Text = "0001 - Coca Cola"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(16, 210)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(396, 39)
        Me.Label2.TabIndex = 734
        Me.Label2.Text = "2. Artikelnummer wählen:"
        '
        'Button_Loeschen
        '
        Me.Button_Loeschen.BackColor = System.Drawing.Color.OrangeRed
        Me.Button_Loeschen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Loeschen.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Loeschen.ForeColor = System.Drawing.Color.White
        Me.Button_Loeschen.Location = New System.Drawing.Point(422, 1056)
        Me.Button_Loeschen.Name = "Button_Loeschen"
        Me.Button_Loeschen.Size = New System.Drawing.Size(255, 110)
        Me.Button_Loeschen.TabIndex = 9
        Me.Button_Loeschen.Tag = "0"
        Me.Button_Loeschen.Text = "löschen"
        Me.Button_Loeschen.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Silver
        Me.Label1.Location = New System.Drawing.Point(16, 811)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(607, 39)
        Me.Label1.TabIndex = 731
        Me.Label1.Text = "9. Folgeartikel optional (234,236,237 ...):"
        '
        'ComboBox_Belegdrucker
        '
        Me.ComboBox_Belegdrucker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Belegdrucker.DropDownHeight = 800
        Me.ComboBox_Belegdrucker.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Belegdrucker.FormattingEnabled = True
        Me.ComboBox_Belegdrucker.IntegralHeight = False
        Me.ComboBox_Belegdrucker.Location = New System.Drawing.Point(16, 730)
        Me.ComboBox_Belegdrucker.Name = "ComboBox_Belegdrucker"
        Me.ComboBox_Belegdrucker.Size = New System.Drawing.Size(661, 72)
        Me.ComboBox_Belegdrucker.TabIndex = 5
        '
        'Label_Benutzer_Label5
        '
        Me.Label_Benutzer_Label5.AutoSize = True
        Me.Label_Benutzer_Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label5.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Benutzer_Label5.ForeColor = System.Drawing.Color.White
        Me.Label_Benutzer_Label5.Location = New System.Drawing.Point(16, 687)
        Me.Label_Benutzer_Label5.Name = "Label_Benutzer_Label5"
        Me.Label_Benutzer_Label5.Size = New System.Drawing.Size(620, 39)
        Me.Label_Benutzer_Label5.TabIndex = 723
        Me.Label_Benutzer_Label5.Text = "8. Belegdrucker (Küche, Schank, Pizza ...):"
        '
        'TextBox_Artikelbezeichnung
        '
        Me.TextBox_Artikelbezeichnung.BackColor = System.Drawing.Color.White
        Me.TextBox_Artikelbezeichnung.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox_Artikelbezeichnung.Location = New System.Drawing.Point(16, 377)
        Me.TextBox_Artikelbezeichnung.Name = "TextBox_Artikelbezeichnung"
        Me.TextBox_Artikelbezeichnung.Size = New System.Drawing.Size(661, 68)
        Me.TextBox_Artikelbezeichnung.TabIndex = 1
        '
        'Label_Benutzer_Label3
        '
        Me.Label_Benutzer_Label3.AutoSize = True
        Me.Label_Benutzer_Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label3.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Benutzer_Label3.ForeColor = System.Drawing.Color.White
        Me.Label_Benutzer_Label3.Location = New System.Drawing.Point(16, 334)
        Me.Label_Benutzer_Label3.Name = "Label_Benutzer_Label3"
        Me.Label_Benutzer_Label3.Size = New System.Drawing.Size(490, 39)
        Me.Label_Benutzer_Label3.TabIndex = 719
        Me.Label_Benutzer_Label3.Text = "3. Artikelbezeichnung eingeben:"
        '
        'Label_Benutzer_Label1
        '
        Me.Label_Benutzer_Label1.AutoSize = True
        Me.Label_Benutzer_Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label1.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.Label_Benutzer_Label1.ForeColor = System.Drawing.Color.Orange
        Me.Label_Benutzer_Label1.Location = New System.Drawing.Point(12, 0)
        Me.Label_Benutzer_Label1.Name = "Label_Benutzer_Label1"
        Me.Label_Benutzer_Label1.Size = New System.Drawing.Size(189, 64)
        Me.Label_Benutzer_Label1.TabIndex = 718
        Me.Label_Benutzer_Label1.Text = "Artikel"
        '
        'ComboBox_AG
        '
        Me.ComboBox_AG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_AG.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_AG.FormattingEnabled = True
        Me.ComboBox_AG.Items.AddRange(New Object() {""})
        Me.ComboBox_AG.Location = New System.Drawing.Point(16, 132)
        Me.ComboBox_AG.MaximumSize = New System.Drawing.Size(661, 0)
        Me.ComboBox_AG.Name = "ComboBox_AG"
        Me.ComboBox_AG.Size = New System.Drawing.Size(661, 72)
        Me.ComboBox_AG.TabIndex = 717
        Me.ComboBox_AG.TabStop = False
        Me.ComboBox_AG.Text = "Speisen"
        '
        'Label_Benutzer_Label2
        '
        Me.Label_Benutzer_Label2.AutoSize = True
        Me.Label_Benutzer_Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label_Benutzer_Label2.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Benutzer_Label2.ForeColor = System.Drawing.Color.White
        Me.Label_Benutzer_Label2.Location = New System.Drawing.Point(16, 89)
        Me.Label_Benutzer_Label2.Name = "Label_Benutzer_Label2"
        Me.Label_Benutzer_Label2.Size = New System.Drawing.Size(378, 39)
        Me.Label_Benutzer_Label2.TabIndex = 716
        Me.Label_Benutzer_Label2.Text = "1. Artikelgruppe wählen:"
        '
        'Button_Speichern
        '
        Me.Button_Speichern.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Speichern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Speichern.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Speichern.ForeColor = System.Drawing.Color.White
        Me.Button_Speichern.Location = New System.Drawing.Point(16, 1056)
        Me.Button_Speichern.Name = "Button_Speichern"
        Me.Button_Speichern.Size = New System.Drawing.Size(400, 110)
        Me.Button_Speichern.TabIndex = 8
        Me.Button_Speichern.Tag = "0"
        Me.Button_Speichern.Text = "speichern"
        Me.Button_Speichern.UseVisualStyleBackColor = False
        '
        'PictureBox_UnoLogo
        '
        Me.PictureBox_UnoLogo.Image = My.Resources.Resources.talvelialogo
        Me.PictureBox_UnoLogo.Location = New System.Drawing.Point(348, 12)
        Me.PictureBox_UnoLogo.Name = "PictureBox_UnoLogo"
        Me.PictureBox_UnoLogo.Size = New System.Drawing.Size(357, 119)
        Me.PictureBox_UnoLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_UnoLogo.TabIndex = 718
        Me.PictureBox_UnoLogo.TabStop = False
        '
        'FRM_Artikel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(720, 1280)
        Me.Controls.Add(Me.PictureBox_UnoLogo)
        Me.Controls.Add(Me.Panel_Benutzer)
        Me.Controls.Add(Me.Panel_Back)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_Artikel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TalveLia Artikelanlage"
        Me.Panel_Back.ResumeLayout(False)
        Me.Panel_Back.PerformLayout()
        CType(Me.PictureBox_PfeilBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Benutzer.ResumeLayout(False)
        Me.Panel_Benutzer.PerformLayout()
        CType(Me.PictureBox_UnoLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel_Back As Panel
    Friend WithEvents PictureBox_PfeilBack As PictureBox
    Friend WithEvents Label_System As Label
    Friend WithEvents Panel_Benutzer As Panel
    Friend WithEvents Button_Loeschen As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBox_Belegdrucker As ComboBox
    Friend WithEvents Label_Benutzer_Label5 As Label
    Friend WithEvents TextBox_Artikelbezeichnung As TextBox
    Friend WithEvents Label_Benutzer_Label3 As Label
    Friend WithEvents Label_Benutzer_Label1 As Label
    Friend WithEvents ComboBox_AG As ComboBox
    Friend WithEvents Label_Benutzer_Label2 As Label
    Friend WithEvents Button_Speichern As Button
    Friend WithEvents ComboBox_Artikel As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TextBox_Preis As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents ComboBox_Steuer As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox_Tastenbeschriftung As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel_AGFarbe As Panel
    Friend WithEvents TextBox_Mengenvorwahl As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TextBox_Folgeartikel As TextBox
    Friend WithEvents PictureBox_UnoLogo As PictureBox
End Class
