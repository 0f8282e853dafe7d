<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Nachdruck
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Nachdruck))
        Me.PictureBox_UnoLogo = New System.Windows.Forms.PictureBox()
        Me.ButtonRechnungskopie = New System.Windows.Forms.Button()
        Me.Label_Grundfunktionen = New System.Windows.Forms.Label()
        Me.Listview_rechnungen = New System.Windows.Forms.ListView()
        Me.ComboBox_Jahr = New System.Windows.Forms.ComboBox()
        Me.ComboBox_Monat = New System.Windows.Forms.ComboBox()
        Me.Button_Heute = New System.Windows.Forms.Button()
        Me.Panel_Back = New System.Windows.Forms.Panel()
        Me.PictureBox_PfeilBack = New System.Windows.Forms.PictureBox()
        Me.Label_System = New System.Windows.Forms.Label()
        Me.Button_KopieMitAdresse = New System.Windows.Forms.Button()
        Me.Panel_Adresse = New System.Windows.Forms.Panel()
        Me.Button_Abbruch = New System.Windows.Forms.Button()
        Me.TextBox_Rechnungskopf = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button_DruckeMitAdresse = New System.Windows.Forms.Button()
        Me.Button_Storno = New System.Windows.Forms.Button()
        CType(Me.PictureBox_UnoLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Back.SuspendLayout()
        CType(Me.PictureBox_PfeilBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Adresse.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox_UnoLogo
        '
        Me.PictureBox_UnoLogo.Image = My.Resources.Resources.talvelialogo
        Me.PictureBox_UnoLogo.Location = New System.Drawing.Point(363, 12)
        Me.PictureBox_UnoLogo.Name = "PictureBox_UnoLogo"
        Me.PictureBox_UnoLogo.Size = New System.Drawing.Size(357, 119)
        Me.PictureBox_UnoLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_UnoLogo.TabIndex = 716
        Me.PictureBox_UnoLogo.TabStop = False
        '
        'ButtonRechnungskopie
        '
        Me.ButtonRechnungskopie.BackColor = System.Drawing.Color.Orange
        Me.ButtonRechnungskopie.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonRechnungskopie.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRechnungskopie.ForeColor = System.Drawing.Color.White
        Me.ButtonRechnungskopie.Location = New System.Drawing.Point(19, 1158)
        Me.ButtonRechnungskopie.Name = "ButtonRechnungskopie"
        Me.ButtonRechnungskopie.Size = New System.Drawing.Size(222, 110)
        Me.ButtonRechnungskopie.TabIndex = 718
        Me.ButtonRechnungskopie.Tag = "0"
        Me.ButtonRechnungskopie.Text = "Kopie"
        Me.ButtonRechnungskopie.UseVisualStyleBackColor = False
        '
        'Label_Grundfunktionen
        '
        Me.Label_Grundfunktionen.AutoSize = True
        Me.Label_Grundfunktionen.BackColor = System.Drawing.Color.Transparent
        Me.Label_Grundfunktionen.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Grundfunktionen.ForeColor = System.Drawing.Color.White
        Me.Label_Grundfunktionen.Location = New System.Drawing.Point(12, 99)
        Me.Label_Grundfunktionen.Name = "Label_Grundfunktionen"
        Me.Label_Grundfunktionen.Size = New System.Drawing.Size(330, 39)
        Me.Label_Grundfunktionen.TabIndex = 717
        Me.Label_Grundfunktionen.Text = "Rechnungsnachdruck"
        '
        'Listview_rechnungen
        '
        Me.Listview_rechnungen.Font = New System.Drawing.Font("Microsoft YaHei UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Listview_rechnungen.FullRowSelect = True
        Me.Listview_rechnungen.GridLines = True
        Me.Listview_rechnungen.HideSelection = False
        Me.Listview_rechnungen.Location = New System.Drawing.Point(19, 237)
        Me.Listview_rechnungen.Name = "Listview_rechnungen"
        Me.Listview_rechnungen.Size = New System.Drawing.Size(681, 915)
        Me.Listview_rechnungen.TabIndex = 719
        Me.Listview_rechnungen.UseCompatibleStateImageBehavior = False
        Me.Listview_rechnungen.View = System.Windows.Forms.View.Details
        '
        'ComboBox_Jahr
        '
        Me.ComboBox_Jahr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Jahr.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Jahr.FormattingEnabled = True
        Me.ComboBox_Jahr.Items.AddRange(New Object() {"2023", "2024", "2025", "2026", "2027", "2028", "2029", "2030", "2031", "2032", "2033"})
        Me.ComboBox_Jahr.Location = New System.Drawing.Point(338, 159)
        Me.ComboBox_Jahr.Name = "ComboBox_Jahr"
        Me.ComboBox_Jahr.Size = New System.Drawing.Size(147, 72)
        Me.ComboBox_Jahr.TabIndex = 730
        Me.ComboBox_Jahr.Text = "2023"
        '
        'ComboBox_Monat
        '
        Me.ComboBox_Monat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Monat.Font = New System.Drawing.Font("Microsoft YaHei UI", 36.0!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Monat.FormattingEnabled = True
        Me.ComboBox_Monat.Items.AddRange(New Object() {"Jänner", "Februar", "März", "April", "Mai", "Juni", "Juli", "August", "September", "Oktober", "November", "Dezember"})
        Me.ComboBox_Monat.Location = New System.Drawing.Point(19, 159)
        Me.ComboBox_Monat.Name = "ComboBox_Monat"
        Me.ComboBox_Monat.Size = New System.Drawing.Size(313, 72)
        Me.ComboBox_Monat.TabIndex = 728
        Me.ComboBox_Monat.Text = "Dezember"
        '
        'Button_Heute
        '
        Me.Button_Heute.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Heute.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Heute.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Heute.ForeColor = System.Drawing.Color.White
        Me.Button_Heute.Location = New System.Drawing.Point(490, 159)
        Me.Button_Heute.Name = "Button_Heute"
        Me.Button_Heute.Size = New System.Drawing.Size(210, 72)
        Me.Button_Heute.TabIndex = 731
        Me.Button_Heute.Tag = "0"
        Me.Button_Heute.Text = "Heute"
        Me.Button_Heute.UseVisualStyleBackColor = False
        '
        'Panel_Back
        '
        Me.Panel_Back.Controls.Add(Me.PictureBox_PfeilBack)
        Me.Panel_Back.Controls.Add(Me.Label_System)
        Me.Panel_Back.Location = New System.Drawing.Point(5, 6)
        Me.Panel_Back.Name = "Panel_Back"
        Me.Panel_Back.Size = New System.Drawing.Size(301, 51)
        Me.Panel_Back.TabIndex = 732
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
        Me.Label_System.Size = New System.Drawing.Size(192, 39)
        Me.Label_System.TabIndex = 706
        Me.Label_System.Text = "Nachdrucke"
        '
        'Button_KopieMitAdresse
        '
        Me.Button_KopieMitAdresse.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_KopieMitAdresse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_KopieMitAdresse.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_KopieMitAdresse.ForeColor = System.Drawing.Color.White
        Me.Button_KopieMitAdresse.Location = New System.Drawing.Point(247, 1158)
        Me.Button_KopieMitAdresse.Name = "Button_KopieMitAdresse"
        Me.Button_KopieMitAdresse.Size = New System.Drawing.Size(246, 110)
        Me.Button_KopieMitAdresse.TabIndex = 733
        Me.Button_KopieMitAdresse.Tag = "0"
        Me.Button_KopieMitAdresse.Text = "Kopie mit Adresse"
        Me.Button_KopieMitAdresse.UseVisualStyleBackColor = False
        '
        'Panel_Adresse
        '
        Me.Panel_Adresse.Controls.Add(Me.Button_Abbruch)
        Me.Panel_Adresse.Controls.Add(Me.TextBox_Rechnungskopf)
        Me.Panel_Adresse.Controls.Add(Me.Label4)
        Me.Panel_Adresse.Controls.Add(Me.Button_DruckeMitAdresse)
        Me.Panel_Adresse.Location = New System.Drawing.Point(54, 391)
        Me.Panel_Adresse.Name = "Panel_Adresse"
        Me.Panel_Adresse.Size = New System.Drawing.Size(618, 706)
        Me.Panel_Adresse.TabIndex = 734
        Me.Panel_Adresse.Visible = False
        '
        'Button_Abbruch
        '
        Me.Button_Abbruch.BackColor = System.Drawing.Color.OrangeRed
        Me.Button_Abbruch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Abbruch.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Abbruch.ForeColor = System.Drawing.Color.White
        Me.Button_Abbruch.Location = New System.Drawing.Point(16, 581)
        Me.Button_Abbruch.Name = "Button_Abbruch"
        Me.Button_Abbruch.Size = New System.Drawing.Size(192, 110)
        Me.Button_Abbruch.TabIndex = 737
        Me.Button_Abbruch.Tag = "0"
        Me.Button_Abbruch.Text = "Abbruch"
        Me.Button_Abbruch.UseVisualStyleBackColor = False
        '
        'TextBox_Rechnungskopf
        '
        Me.TextBox_Rechnungskopf.Font = New System.Drawing.Font("Microsoft YaHei UI", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_Rechnungskopf.Location = New System.Drawing.Point(16, 71)
        Me.TextBox_Rechnungskopf.Multiline = True
        Me.TextBox_Rechnungskopf.Name = "TextBox_Rechnungskopf"
        Me.TextBox_Rechnungskopf.Size = New System.Drawing.Size(587, 495)
        Me.TextBox_Rechnungskopf.TabIndex = 736
        Me.TextBox_Rechnungskopf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(9, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(491, 39)
        Me.Label4.TabIndex = 735
        Me.Label4.Text = "Rechnungsempfänger eingeben:"
        '
        'Button_DruckeMitAdresse
        '
        Me.Button_DruckeMitAdresse.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_DruckeMitAdresse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_DruckeMitAdresse.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_DruckeMitAdresse.ForeColor = System.Drawing.Color.White
        Me.Button_DruckeMitAdresse.Location = New System.Drawing.Point(214, 581)
        Me.Button_DruckeMitAdresse.Name = "Button_DruckeMitAdresse"
        Me.Button_DruckeMitAdresse.Size = New System.Drawing.Size(389, 110)
        Me.Button_DruckeMitAdresse.TabIndex = 734
        Me.Button_DruckeMitAdresse.Tag = "0"
        Me.Button_DruckeMitAdresse.Text = "Kopie mit Adresse drucken"
        Me.Button_DruckeMitAdresse.UseVisualStyleBackColor = False
        '
        'Button_Storno
        '
        Me.Button_Storno.BackColor = System.Drawing.Color.OrangeRed
        Me.Button_Storno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Storno.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Storno.ForeColor = System.Drawing.Color.White
        Me.Button_Storno.Location = New System.Drawing.Point(499, 1158)
        Me.Button_Storno.Name = "Button_Storno"
        Me.Button_Storno.Size = New System.Drawing.Size(201, 110)
        Me.Button_Storno.TabIndex = 738
        Me.Button_Storno.Tag = "0"
        Me.Button_Storno.Text = "Storno"
        Me.Button_Storno.UseVisualStyleBackColor = False
        '
        'FRM_Nachdruck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(720, 1280)
        Me.Controls.Add(Me.Button_Storno)
        Me.Controls.Add(Me.Panel_Adresse)
        Me.Controls.Add(Me.Button_KopieMitAdresse)
        Me.Controls.Add(Me.Panel_Back)
        Me.Controls.Add(Me.Button_Heute)
        Me.Controls.Add(Me.ComboBox_Jahr)
        Me.Controls.Add(Me.ComboBox_Monat)
        Me.Controls.Add(Me.Listview_rechnungen)
        Me.Controls.Add(Me.PictureBox_UnoLogo)
        Me.Controls.Add(Me.ButtonRechnungskopie)
        Me.Controls.Add(Me.Label_Grundfunktionen)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_Nachdruck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TalveLia Nachdrucke"
        CType(Me.PictureBox_UnoLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Back.ResumeLayout(False)
        Me.Panel_Back.PerformLayout()
        CType(Me.PictureBox_PfeilBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Adresse.ResumeLayout(False)
        Me.Panel_Adresse.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox_UnoLogo As PictureBox
    Friend WithEvents ButtonRechnungskopie As Button
    Friend WithEvents Label_Grundfunktionen As Label
    Friend WithEvents Listview_rechnungen As ListView
    Friend WithEvents ComboBox_Jahr As ComboBox
    Friend WithEvents ComboBox_Monat As ComboBox
    Friend WithEvents Button_Heute As Button
    Friend WithEvents Panel_Back As Panel
    Friend WithEvents PictureBox_PfeilBack As PictureBox
    Friend WithEvents Label_System As Label
    Friend WithEvents Button_KopieMitAdresse As Button
    Friend WithEvents Panel_Adresse As Panel
    Friend WithEvents Button_DruckeMitAdresse As Button
    Friend WithEvents TextBox_Rechnungskopf As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Button_Abbruch As Button
    Friend WithEvents Button_Storno As Button
End Class
