<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_Berichte
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Berichte))
        Me.Panel_Back = New System.Windows.Forms.Panel()
        Me.PictureBox_PfeilBack = New System.Windows.Forms.PictureBox()
        Me.Label_System = New System.Windows.Forms.Label()
        Me.Panel_Bericht = New System.Windows.Forms.Panel()
        Me.ButtonTag = New System.Windows.Forms.Button()
        Me.ButtonJahr = New System.Windows.Forms.Button()
        Me.ButtonMonat = New System.Windows.Forms.Button()
        Me.Button_Druck = New System.Windows.Forms.Button()
        Me.Button_Email = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Button_rechts = New System.Windows.Forms.Button()
        Me.Button_links = New System.Windows.Forms.Button()
        Me.Panel_Zeit = New System.Windows.Forms.Panel()
        Me.ComboBox_Benutzer = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button_Zurueck = New System.Windows.Forms.Button()
        Me.Button_Anzeigen = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateTimePicker_bis = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker_von = New System.Windows.Forms.DateTimePicker()
        Me.Button_Zeit = New System.Windows.Forms.Button()
        Me.Panel_Back.SuspendLayout()
        CType(Me.PictureBox_PfeilBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Zeit.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_Back
        '
        Me.Panel_Back.Controls.Add(Me.PictureBox_PfeilBack)
        Me.Panel_Back.Controls.Add(Me.Label_System)
        Me.Panel_Back.Location = New System.Drawing.Point(5, 6)
        Me.Panel_Back.Name = "Panel_Back"
        Me.Panel_Back.Size = New System.Drawing.Size(301, 51)
        Me.Panel_Back.TabIndex = 735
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
        Me.Label_System.Size = New System.Drawing.Size(138, 39)
        Me.Label_System.TabIndex = 706
        Me.Label_System.Text = "Berichte"
        '
        'Panel_Bericht
        '
        Me.Panel_Bericht.BackColor = System.Drawing.Color.White
        Me.Panel_Bericht.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_Bericht.Location = New System.Drawing.Point(20, 255)
        Me.Panel_Bericht.Name = "Panel_Bericht"
        Me.Panel_Bericht.Size = New System.Drawing.Size(682, 884)
        Me.Panel_Bericht.TabIndex = 736
        '
        'ButtonTag
        '
        Me.ButtonTag.BackColor = System.Drawing.Color.Orange
        Me.ButtonTag.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonTag.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonTag.ForeColor = System.Drawing.Color.White
        Me.ButtonTag.Location = New System.Drawing.Point(20, 140)
        Me.ButtonTag.Name = "ButtonTag"
        Me.ButtonTag.Size = New System.Drawing.Size(160, 110)
        Me.ButtonTag.TabIndex = 739
        Me.ButtonTag.Tag = "0"
        Me.ButtonTag.Text = "Tag"
        Me.ButtonTag.UseVisualStyleBackColor = False
        '
        'ButtonJahr
        '
        Me.ButtonJahr.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.ButtonJahr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonJahr.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJahr.ForeColor = System.Drawing.Color.White
        Me.ButtonJahr.Location = New System.Drawing.Point(352, 140)
        Me.ButtonJahr.Name = "ButtonJahr"
        Me.ButtonJahr.Size = New System.Drawing.Size(160, 110)
        Me.ButtonJahr.TabIndex = 738
        Me.ButtonJahr.Tag = "0"
        Me.ButtonJahr.Text = "Jahr"
        Me.ButtonJahr.UseVisualStyleBackColor = False
        '
        'ButtonMonat
        '
        Me.ButtonMonat.BackColor = System.Drawing.Color.DodgerBlue
        Me.ButtonMonat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMonat.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonMonat.ForeColor = System.Drawing.Color.White
        Me.ButtonMonat.Location = New System.Drawing.Point(186, 140)
        Me.ButtonMonat.Name = "ButtonMonat"
        Me.ButtonMonat.Size = New System.Drawing.Size(160, 110)
        Me.ButtonMonat.TabIndex = 737
        Me.ButtonMonat.Tag = "0"
        Me.ButtonMonat.Text = "Monat"
        Me.ButtonMonat.UseVisualStyleBackColor = False
        '
        'Button_Druck
        '
        Me.Button_Druck.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_Druck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Druck.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Druck.ForeColor = System.Drawing.Color.White
        Me.Button_Druck.Location = New System.Drawing.Point(369, 1146)
        Me.Button_Druck.Name = "Button_Druck"
        Me.Button_Druck.Size = New System.Drawing.Size(333, 110)
        Me.Button_Druck.TabIndex = 742
        Me.Button_Druck.Tag = "0"
        Me.Button_Druck.Text = "Drucken"
        Me.Button_Druck.UseVisualStyleBackColor = False
        '
        'Button_Email
        '
        Me.Button_Email.BackColor = System.Drawing.Color.Orange
        Me.Button_Email.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Email.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Email.ForeColor = System.Drawing.Color.White
        Me.Button_Email.Location = New System.Drawing.Point(20, 1146)
        Me.Button_Email.Name = "Button_Email"
        Me.Button_Email.Size = New System.Drawing.Size(343, 110)
        Me.Button_Email.TabIndex = 743
        Me.Button_Email.Tag = "0"
        Me.Button_Email.Text = "Email senden"
        Me.Button_Email.UseVisualStyleBackColor = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "dd. MMMM yyyy"
        Me.DateTimePicker1.Font = New System.Drawing.Font("Microsoft YaHei UI", 33.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(99, 67)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(524, 65)
        Me.DateTimePicker1.TabIndex = 744
        '
        'Button_rechts
        '
        Me.Button_rechts.BackColor = System.Drawing.Color.Black
        Me.Button_rechts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_rechts.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_rechts.ForeColor = System.Drawing.Color.White
        Me.Button_rechts.Image = My.Resources.Resources.Pfeil_rechts
        Me.Button_rechts.Location = New System.Drawing.Point(625, 67)
        Me.Button_rechts.Name = "Button_rechts"
        Me.Button_rechts.Size = New System.Drawing.Size(77, 68)
        Me.Button_rechts.TabIndex = 739
        Me.Button_rechts.Tag = "0"
        Me.Button_rechts.UseVisualStyleBackColor = False
        '
        'Button_links
        '
        Me.Button_links.BackColor = System.Drawing.Color.Black
        Me.Button_links.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_links.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_links.ForeColor = System.Drawing.Color.White
        Me.Button_links.Image = My.Resources.Resources.Pfeil_links
        Me.Button_links.Location = New System.Drawing.Point(20, 67)
        Me.Button_links.Name = "Button_links"
        Me.Button_links.Size = New System.Drawing.Size(77, 68)
        Me.Button_links.TabIndex = 745
        Me.Button_links.Tag = "0"
        Me.Button_links.UseVisualStyleBackColor = False
        '
        'Panel_Zeit
        '
        Me.Panel_Zeit.BackColor = System.Drawing.Color.Black
        Me.Panel_Zeit.Controls.Add(Me.ComboBox_Benutzer)
        Me.Panel_Zeit.Controls.Add(Me.Label3)
        Me.Panel_Zeit.Controls.Add(Me.Button_Zurueck)
        Me.Panel_Zeit.Controls.Add(Me.Button_Anzeigen)
        Me.Panel_Zeit.Controls.Add(Me.Label2)
        Me.Panel_Zeit.Controls.Add(Me.Label1)
        Me.Panel_Zeit.Controls.Add(Me.DateTimePicker_bis)
        Me.Panel_Zeit.Controls.Add(Me.DateTimePicker_von)
        Me.Panel_Zeit.Location = New System.Drawing.Point(752, 67)
        Me.Panel_Zeit.Name = "Panel_Zeit"
        Me.Panel_Zeit.Size = New System.Drawing.Size(682, 249)
        Me.Panel_Zeit.TabIndex = 746
        Me.Panel_Zeit.Visible = False
        '
        'ComboBox_Benutzer
        '
        Me.ComboBox_Benutzer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox_Benutzer.Font = New System.Drawing.Font("Microsoft YaHei UI", 33.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox_Benutzer.FormattingEnabled = True
        Me.ComboBox_Benutzer.Items.AddRange(New Object() {""})
        Me.ComboBox_Benutzer.Location = New System.Drawing.Point(86, 173)
        Me.ComboBox_Benutzer.MaximumSize = New System.Drawing.Size(661, 0)
        Me.ComboBox_Benutzer.Name = "ComboBox_Benutzer"
        Me.ComboBox_Benutzer.Size = New System.Drawing.Size(453, 66)
        Me.ComboBox_Benutzer.TabIndex = 752
        Me.ComboBox_Benutzer.TabStop = False
        Me.ComboBox_Benutzer.Text = "alle"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(3, 196)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 39)
        Me.Label3.TabIndex = 751
        Me.Label3.Text = "Bed:"
        '
        'Button_Zurueck
        '
        Me.Button_Zurueck.BackColor = System.Drawing.Color.Orange
        Me.Button_Zurueck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zurueck.Font = New System.Drawing.Font("Microsoft YaHei UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Zurueck.ForeColor = System.Drawing.Color.White
        Me.Button_Zurueck.Location = New System.Drawing.Point(544, 25)
        Me.Button_Zurueck.Name = "Button_Zurueck"
        Me.Button_Zurueck.Size = New System.Drawing.Size(137, 68)
        Me.Button_Zurueck.TabIndex = 750
        Me.Button_Zurueck.Tag = "0"
        Me.Button_Zurueck.Text = "beenden"
        Me.Button_Zurueck.UseVisualStyleBackColor = False
        '
        'Button_Anzeigen
        '
        Me.Button_Anzeigen.BackColor = System.Drawing.Color.OrangeRed
        Me.Button_Anzeigen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Anzeigen.Font = New System.Drawing.Font("Microsoft YaHei UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Anzeigen.ForeColor = System.Drawing.Color.White
        Me.Button_Anzeigen.Location = New System.Drawing.Point(544, 99)
        Me.Button_Anzeigen.Name = "Button_Anzeigen"
        Me.Button_Anzeigen.Size = New System.Drawing.Size(137, 144)
        Me.Button_Anzeigen.TabIndex = 749
        Me.Button_Anzeigen.Tag = "0"
        Me.Button_Anzeigen.Text = "anzeigen"
        Me.Button_Anzeigen.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(3, 123)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 39)
        Me.Label2.TabIndex = 748
        Me.Label2.Text = "bis:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 39)
        Me.Label1.TabIndex = 747
        Me.Label1.Text = "von:"
        '
        'DateTimePicker_bis
        '
        Me.DateTimePicker_bis.CustomFormat = "dd.MM.yy HH:mm:ss"
        Me.DateTimePicker_bis.Font = New System.Drawing.Font("Microsoft YaHei UI", 33.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker_bis.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_bis.Location = New System.Drawing.Point(86, 99)
        Me.DateTimePicker_bis.Name = "DateTimePicker_bis"
        Me.DateTimePicker_bis.Size = New System.Drawing.Size(453, 65)
        Me.DateTimePicker_bis.TabIndex = 746
        '
        'DateTimePicker_von
        '
        Me.DateTimePicker_von.CustomFormat = "dd.MM.yy HH:mm:ss"
        Me.DateTimePicker_von.Font = New System.Drawing.Font("Microsoft YaHei UI", 33.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker_von.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_von.Location = New System.Drawing.Point(86, 25)
        Me.DateTimePicker_von.Name = "DateTimePicker_von"
        Me.DateTimePicker_von.Size = New System.Drawing.Size(453, 65)
        Me.DateTimePicker_von.TabIndex = 745
        '
        'Button_Zeit
        '
        Me.Button_Zeit.BackColor = System.Drawing.Color.OrangeRed
        Me.Button_Zeit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zeit.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Zeit.ForeColor = System.Drawing.Color.White
        Me.Button_Zeit.Location = New System.Drawing.Point(518, 140)
        Me.Button_Zeit.Name = "Button_Zeit"
        Me.Button_Zeit.Size = New System.Drawing.Size(184, 110)
        Me.Button_Zeit.TabIndex = 747
        Me.Button_Zeit.Tag = "0"
        Me.Button_Zeit.Text = "Zeit"
        Me.Button_Zeit.UseVisualStyleBackColor = False
        '
        'FRM_Berichte
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(720, 1280)
        Me.Controls.Add(Me.Panel_Zeit)
        Me.Controls.Add(Me.Button_Zeit)
        Me.Controls.Add(Me.Button_links)
        Me.Controls.Add(Me.Button_rechts)
        Me.Controls.Add(Me.ButtonJahr)
        Me.Controls.Add(Me.ButtonMonat)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.ButtonTag)
        Me.Controls.Add(Me.Button_Email)
        Me.Controls.Add(Me.Button_Druck)
        Me.Controls.Add(Me.Panel_Bericht)
        Me.Controls.Add(Me.Panel_Back)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_Berichte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FRM_Berichte"
        Me.Panel_Back.ResumeLayout(False)
        Me.Panel_Back.PerformLayout()
        CType(Me.PictureBox_PfeilBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Zeit.ResumeLayout(False)
        Me.Panel_Zeit.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel_Back As Panel
    Friend WithEvents PictureBox_PfeilBack As PictureBox
    Friend WithEvents Label_System As Label
    Friend WithEvents Panel_Bericht As Panel
    Friend WithEvents ButtonTag As Button
    Friend WithEvents ButtonJahr As Button
    Friend WithEvents ButtonMonat As Button
    Friend WithEvents Button_Druck As Button
    Friend WithEvents Button_Email As Button
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents Button_rechts As Button
    Friend WithEvents Button_links As Button
    Friend WithEvents Panel_Zeit As Panel
    Friend WithEvents Button_Zeit As Button
    Friend WithEvents Button_Zurueck As Button
    Friend WithEvents Button_Anzeigen As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents DateTimePicker_bis As DateTimePicker
    Friend WithEvents DateTimePicker_von As DateTimePicker
    Friend WithEvents Label3 As Label
    Friend WithEvents ComboBox_Benutzer As ComboBox
End Class
