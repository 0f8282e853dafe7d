<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Codebox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Codebox))
        Me.Label_Title = New System.Windows.Forms.Label()
        Me.Button_ok = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label_Eingabe = New System.Windows.Forms.Label()
        Me.Button_loeschen = New System.Windows.Forms.Button()
        Me.Button_0 = New System.Windows.Forms.Button()
        Me.Button_3 = New System.Windows.Forms.Button()
        Me.Button_2 = New System.Windows.Forms.Button()
        Me.Button_1 = New System.Windows.Forms.Button()
        Me.Button_6 = New System.Windows.Forms.Button()
        Me.Button_5 = New System.Windows.Forms.Button()
        Me.Button_4 = New System.Windows.Forms.Button()
        Me.Button_9 = New System.Windows.Forms.Button()
        Me.Button_8 = New System.Windows.Forms.Button()
        Me.Button_7 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_Title
        '
        Me.Label_Title.AutoSize = True
        Me.Label_Title.BackColor = System.Drawing.Color.Transparent
        Me.Label_Title.Font = New System.Drawing.Font("Microsoft YaHei UI", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Title.ForeColor = System.Drawing.Color.Orange
        Me.Label_Title.Location = New System.Drawing.Point(14, 25)
        Me.Label_Title.Name = "Label_Title"
        Me.Label_Title.Size = New System.Drawing.Size(268, 50)
        Me.Label_Title.TabIndex = 119
        Me.Label_Title.Text = "Codeeingabe"
        '
        'Button_ok
        '
        Me.Button_ok.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Button_ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ok.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_ok.ForeColor = System.Drawing.Color.White
        Me.Button_ok.Location = New System.Drawing.Point(375, 597)
        Me.Button_ok.Name = "Button_ok"
        Me.Button_ok.Size = New System.Drawing.Size(170, 160)
        Me.Button_ok.TabIndex = 117
        Me.Button_ok.Text = "OK"
        Me.Button_ok.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label_Eingabe)
        Me.Panel1.Controls.Add(Me.Button_loeschen)
        Me.Panel1.Controls.Add(Me.Button_0)
        Me.Panel1.Controls.Add(Me.Button_3)
        Me.Panel1.Controls.Add(Me.Button_2)
        Me.Panel1.Controls.Add(Me.Button_1)
        Me.Panel1.Controls.Add(Me.Button_6)
        Me.Panel1.Controls.Add(Me.Button_5)
        Me.Panel1.Controls.Add(Me.Button_4)
        Me.Panel1.Controls.Add(Me.Button_9)
        Me.Panel1.Controls.Add(Me.Button_8)
        Me.Panel1.Controls.Add(Me.Button_7)
        Me.Panel1.Controls.Add(Me.Label_Title)
        Me.Panel1.Controls.Add(Me.Button_ok)
        Me.Panel1.ForeColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(577, 784)
        Me.Panel1.TabIndex = 150
        '
        'Label_Eingabe
        '
        Me.Label_Eingabe.BackColor = System.Drawing.Color.Transparent
        Me.Label_Eingabe.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Eingabe.ForeColor = System.Drawing.Color.White
        Me.Label_Eingabe.Location = New System.Drawing.Point(288, 34)
        Me.Label_Eingabe.Name = "Label_Eingabe"
        Me.Label_Eingabe.Size = New System.Drawing.Size(257, 39)
        Me.Label_Eingabe.TabIndex = 715
        Me.Label_Eingabe.Text = "****"
        Me.Label_Eingabe.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button_loeschen
        '
        Me.Button_loeschen.BackColor = System.Drawing.Color.Orange
        Me.Button_loeschen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_loeschen.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_loeschen.ForeColor = System.Drawing.Color.White
        Me.Button_loeschen.Location = New System.Drawing.Point(199, 597)
        Me.Button_loeschen.Name = "Button_loeschen"
        Me.Button_loeschen.Size = New System.Drawing.Size(170, 160)
        Me.Button_loeschen.TabIndex = 714
        Me.Button_loeschen.Text = "löschen"
        Me.Button_loeschen.UseVisualStyleBackColor = False
        '
        'Button_0
        '
        Me.Button_0.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_0.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_0.ForeColor = System.Drawing.Color.White
        Me.Button_0.Location = New System.Drawing.Point(23, 597)
        Me.Button_0.Name = "Button_0"
        Me.Button_0.Size = New System.Drawing.Size(170, 160)
        Me.Button_0.TabIndex = 713
        Me.Button_0.Text = "0"
        Me.Button_0.UseVisualStyleBackColor = False
        '
        'Button_3
        '
        Me.Button_3.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_3.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_3.ForeColor = System.Drawing.Color.White
        Me.Button_3.Location = New System.Drawing.Point(375, 431)
        Me.Button_3.Name = "Button_3"
        Me.Button_3.Size = New System.Drawing.Size(170, 160)
        Me.Button_3.TabIndex = 712
        Me.Button_3.Text = "3"
        Me.Button_3.UseVisualStyleBackColor = False
        '
        'Button_2
        '
        Me.Button_2.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_2.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_2.ForeColor = System.Drawing.Color.White
        Me.Button_2.Location = New System.Drawing.Point(199, 431)
        Me.Button_2.Name = "Button_2"
        Me.Button_2.Size = New System.Drawing.Size(170, 160)
        Me.Button_2.TabIndex = 711
        Me.Button_2.Text = "2"
        Me.Button_2.UseVisualStyleBackColor = False
        '
        'Button_1
        '
        Me.Button_1.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_1.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_1.ForeColor = System.Drawing.Color.White
        Me.Button_1.Location = New System.Drawing.Point(23, 431)
        Me.Button_1.Name = "Button_1"
        Me.Button_1.Size = New System.Drawing.Size(170, 160)
        Me.Button_1.TabIndex = 710
        Me.Button_1.Text = "1"
        Me.Button_1.UseVisualStyleBackColor = False
        '
        'Button_6
        '
        Me.Button_6.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_6.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_6.ForeColor = System.Drawing.Color.White
        Me.Button_6.Location = New System.Drawing.Point(375, 265)
        Me.Button_6.Name = "Button_6"
        Me.Button_6.Size = New System.Drawing.Size(170, 160)
        Me.Button_6.TabIndex = 709
        Me.Button_6.Text = "6"
        Me.Button_6.UseVisualStyleBackColor = False
        '
        'Button_5
        '
        Me.Button_5.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_5.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_5.ForeColor = System.Drawing.Color.White
        Me.Button_5.Location = New System.Drawing.Point(199, 265)
        Me.Button_5.Name = "Button_5"
        Me.Button_5.Size = New System.Drawing.Size(170, 160)
        Me.Button_5.TabIndex = 708
        Me.Button_5.Text = "5"
        Me.Button_5.UseVisualStyleBackColor = False
        '
        'Button_4
        '
        Me.Button_4.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_4.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_4.ForeColor = System.Drawing.Color.White
        Me.Button_4.Location = New System.Drawing.Point(23, 265)
        Me.Button_4.Name = "Button_4"
        Me.Button_4.Size = New System.Drawing.Size(170, 160)
        Me.Button_4.TabIndex = 707
        Me.Button_4.Text = "4"
        Me.Button_4.UseVisualStyleBackColor = False
        '
        'Button_9
        '
        Me.Button_9.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_9.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_9.ForeColor = System.Drawing.Color.White
        Me.Button_9.Location = New System.Drawing.Point(375, 99)
        Me.Button_9.Name = "Button_9"
        Me.Button_9.Size = New System.Drawing.Size(170, 160)
        Me.Button_9.TabIndex = 706
        Me.Button_9.Text = "9"
        Me.Button_9.UseVisualStyleBackColor = False
        '
        'Button_8
        '
        Me.Button_8.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_8.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_8.ForeColor = System.Drawing.Color.White
        Me.Button_8.Location = New System.Drawing.Point(199, 99)
        Me.Button_8.Name = "Button_8"
        Me.Button_8.Size = New System.Drawing.Size(170, 160)
        Me.Button_8.TabIndex = 705
        Me.Button_8.Text = "8"
        Me.Button_8.UseVisualStyleBackColor = False
        '
        'Button_7
        '
        Me.Button_7.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button_7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_7.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_7.ForeColor = System.Drawing.Color.White
        Me.Button_7.Location = New System.Drawing.Point(23, 99)
        Me.Button_7.Name = "Button_7"
        Me.Button_7.Size = New System.Drawing.Size(170, 160)
        Me.Button_7.TabIndex = 704
        Me.Button_7.Text = "7"
        Me.Button_7.UseVisualStyleBackColor = False
        '
        'FRM_Codebox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(587, 795)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FRM_Codebox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FRM_Codebox"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_Title As Label
    Friend WithEvents Button_ok As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button_0 As Button
    Friend WithEvents Button_3 As Button
    Friend WithEvents Button_2 As Button
    Friend WithEvents Button_1 As Button
    Friend WithEvents Button_6 As Button
    Friend WithEvents Button_5 As Button
    Friend WithEvents Button_4 As Button
    Friend WithEvents Button_9 As Button
    Friend WithEvents Button_8 As Button
    Friend WithEvents Button_7 As Button
    Friend WithEvents Button_loeschen As Button
    Friend WithEvents Label_Eingabe As Label
End Class
