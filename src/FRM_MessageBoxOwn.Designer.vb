<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_MessageBoxOwn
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_MessageBoxOwn))
        Me.Label_Title = New System.Windows.Forms.Label()
        Me.ButtonJa = New System.Windows.Forms.Button()
        Me.Label_Message = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonNein = New System.Windows.Forms.Button()
        Me.PictureBox_UnoLogo = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox_UnoLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label_Title
        '
        Me.Label_Title.AutoSize = True
        Me.Label_Title.BackColor = System.Drawing.Color.Transparent
        Me.Label_Title.Font = New System.Drawing.Font("Microsoft YaHei UI", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Title.ForeColor = System.Drawing.Color.Orange
        Me.Label_Title.Location = New System.Drawing.Point(14, 39)
        Me.Label_Title.Name = "Label_Title"
        Me.Label_Title.Size = New System.Drawing.Size(268, 50)
        Me.Label_Title.TabIndex = 119
        Me.Label_Title.Text = "MessageTitel"
        '
        'ButtonJa
        '
        Me.ButtonJa.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.ButtonJa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonJa.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonJa.ForeColor = System.Drawing.Color.White
        Me.ButtonJa.Location = New System.Drawing.Point(374, 409)
        Me.ButtonJa.Name = "ButtonJa"
        Me.ButtonJa.Size = New System.Drawing.Size(300, 110)
        Me.ButtonJa.TabIndex = 117
        Me.ButtonJa.Text = "JA"
        Me.ButtonJa.UseVisualStyleBackColor = False
        '
        'Label_Message
        '
        Me.Label_Message.BackColor = System.Drawing.Color.Transparent
        Me.Label_Message.Font = New System.Drawing.Font("Microsoft YaHei UI", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Message.ForeColor = System.Drawing.Color.White
        Me.Label_Message.Location = New System.Drawing.Point(23, 105)
        Me.Label_Message.Name = "Label_Message"
        Me.Label_Message.Size = New System.Drawing.Size(650, 258)
        Me.Label_Message.TabIndex = 118
        Me.Label_Message.Text = "Message here ..."
        Me.Label_Message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.ButtonNein)
        Me.Panel1.Controls.Add(Me.PictureBox_UnoLogo)
        Me.Panel1.Controls.Add(Me.Label_Title)
        Me.Panel1.Controls.Add(Me.ButtonJa)
        Me.Panel1.Controls.Add(Me.Label_Message)
        Me.Panel1.ForeColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(700, 536)
        Me.Panel1.TabIndex = 149
        '
        'ButtonNein
        '
        Me.ButtonNein.BackColor = System.Drawing.Color.Orange
        Me.ButtonNein.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonNein.Font = New System.Drawing.Font("Microsoft YaHei UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonNein.ForeColor = System.Drawing.Color.White
        Me.ButtonNein.Location = New System.Drawing.Point(23, 409)
        Me.ButtonNein.Name = "ButtonNein"
        Me.ButtonNein.Size = New System.Drawing.Size(300, 110)
        Me.ButtonNein.TabIndex = 703
        Me.ButtonNein.Text = "NEIN"
        Me.ButtonNein.UseVisualStyleBackColor = False
        '
        'PictureBox_UnoLogo
        '
        Me.PictureBox_UnoLogo.Image = Global.TalveLia.My.Resources.Resources.talvelialogo
        Me.PictureBox_UnoLogo.Location = New System.Drawing.Point(504, 43)
        Me.PictureBox_UnoLogo.Name = "PictureBox_UnoLogo"
        Me.PictureBox_UnoLogo.Size = New System.Drawing.Size(169, 49)
        Me.PictureBox_UnoLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_UnoLogo.TabIndex = 702
        Me.PictureBox_UnoLogo.TabStop = False
        '
        'FRM_MessageBoxOwn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(709, 546)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_MessageBoxOwn"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FRM_MessageBoxOwn"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox_UnoLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label_Title As Label
    Friend WithEvents ButtonJa As Button
    Friend WithEvents Label_Message As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PictureBox_UnoLogo As PictureBox
    Friend WithEvents ButtonNein As Button
End Class
