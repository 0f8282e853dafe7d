<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_Farbe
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Farbe))
        Me.Panel_Farbe1 = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel_Farbe6 = New System.Windows.Forms.Panel()
        Me.Panel_Farbe5 = New System.Windows.Forms.Panel()
        Me.Panel_Farbe4 = New System.Windows.Forms.Panel()
        Me.Panel_Farbe3 = New System.Windows.Forms.Panel()
        Me.Panel_Farbe2 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_Farbe1
        '
        Me.Panel_Farbe1.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.Panel_Farbe1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel_Farbe1.Location = New System.Drawing.Point(24, 75)
        Me.Panel_Farbe1.Name = "Panel_Farbe1"
        Me.Panel_Farbe1.Size = New System.Drawing.Size(197, 115)
        Me.Panel_Farbe1.TabIndex = 750
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft YaHei UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(17, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(221, 39)
        Me.Label16.TabIndex = 749
        Me.Label16.Text = "Farbe wählen:"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Panel_Farbe6)
        Me.Panel1.Controls.Add(Me.Panel_Farbe5)
        Me.Panel1.Controls.Add(Me.Panel_Farbe4)
        Me.Panel1.Controls.Add(Me.Panel_Farbe3)
        Me.Panel1.Controls.Add(Me.Panel_Farbe2)
        Me.Panel1.Controls.Add(Me.Panel_Farbe1)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Location = New System.Drawing.Point(8, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(462, 476)
        Me.Panel1.TabIndex = 751
        '
        'Panel_Farbe6
        '
        Me.Panel_Farbe6.BackColor = System.Drawing.Color.Black
        Me.Panel_Farbe6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel_Farbe6.Location = New System.Drawing.Point(236, 334)
        Me.Panel_Farbe6.Name = "Panel_Farbe6"
        Me.Panel_Farbe6.Size = New System.Drawing.Size(197, 115)
        Me.Panel_Farbe6.TabIndex = 755
        '
        'Panel_Farbe5
        '
        Me.Panel_Farbe5.BackColor = System.Drawing.Color.DarkGray
        Me.Panel_Farbe5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel_Farbe5.Location = New System.Drawing.Point(24, 334)
        Me.Panel_Farbe5.Name = "Panel_Farbe5"
        Me.Panel_Farbe5.Size = New System.Drawing.Size(197, 115)
        Me.Panel_Farbe5.TabIndex = 754
        '
        'Panel_Farbe4
        '
        Me.Panel_Farbe4.BackColor = System.Drawing.Color.Orange
        Me.Panel_Farbe4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel_Farbe4.Location = New System.Drawing.Point(236, 205)
        Me.Panel_Farbe4.Name = "Panel_Farbe4"
        Me.Panel_Farbe4.Size = New System.Drawing.Size(197, 115)
        Me.Panel_Farbe4.TabIndex = 753
        '
        'Panel_Farbe3
        '
        Me.Panel_Farbe3.BackColor = System.Drawing.Color.OrangeRed
        Me.Panel_Farbe3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel_Farbe3.Location = New System.Drawing.Point(24, 205)
        Me.Panel_Farbe3.Name = "Panel_Farbe3"
        Me.Panel_Farbe3.Size = New System.Drawing.Size(197, 115)
        Me.Panel_Farbe3.TabIndex = 752
        '
        'Panel_Farbe2
        '
        Me.Panel_Farbe2.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel_Farbe2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel_Farbe2.Location = New System.Drawing.Point(236, 75)
        Me.Panel_Farbe2.Name = "Panel_Farbe2"
        Me.Panel_Farbe2.Size = New System.Drawing.Size(197, 115)
        Me.Panel_Farbe2.TabIndex = 751
        '
        'FRM_Farbe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(480, 494)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_Farbe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FRM_Farbe"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel_Farbe1 As Panel
    Friend WithEvents Label16 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel_Farbe6 As Panel
    Friend WithEvents Panel_Farbe5 As Panel
    Friend WithEvents Panel_Farbe4 As Panel
    Friend WithEvents Panel_Farbe3 As Panel
    Friend WithEvents Panel_Farbe2 As Panel
End Class
