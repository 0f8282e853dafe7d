Partial Class FRM_System
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox_PfeilBack As System.Windows.Forms.PictureBox
    Friend WithEvents Label_System As System.Windows.Forms.Label
    Friend WithEvents Panel_Back As System.Windows.Forms.Panel
    Friend WithEvents ButtonMenueRechnungen As System.Windows.Forms.Button
    Friend WithEvents ButtonMenueBenutzer As System.Windows.Forms.Button
    Friend WithEvents ButtonMenueFiskal As System.Windows.Forms.Button
    Friend WithEvents ButtonMenueLizenz As System.Windows.Forms.Button
    Friend WithEvents Panel_Lizenz As Panel
    Friend WithEvents Label_Lizenz_Label3 As Label
    Friend WithEvents Label_Lizenz_Label1 As Label
    Friend WithEvents TextBox_Lizenz_Seriennummer As TextBox
    Friend WithEvents Label_Lizenz_Infos As Label
    Friend WithEvents PictureBox_Lizenz_UnoLogo As PictureBox
    Friend WithEvents Button_Lizenz_Speichern As Button
    Friend WithEvents Panel_Benutzer As Panel
    Friend WithEvents Label_Benutzer_Label2 As Label
    Friend WithEvents Button_Benutzer_Speichern As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents ComboBox_Benutzer_Druckeroptionen As ComboBox
    Friend WithEvents Label_Benutzer_Label6 As Label
    Friend WithEvents ComboBox_Benutzer_Rechnungsdrucker As ComboBox
    Friend WithEvents Label_Benutzer_Label5 As Label
    Friend WithEvents TextBox_Benutzer_Passwort As TextBox
    Friend WithEvents Label_Benutzer_Label4 As Label
    Friend WithEvents TextBox_Benutzer_Name As TextBox
    Friend WithEvents Label_Benutzer_Label3 As Label
    Friend WithEvents Label_Benutzer_Label1 As Label
    Friend WithEvents ComboBox_Benutzer_Benutzer As ComboBox
    Friend WithEvents ComboBox_Benutzer_Rechte As ComboBox
    Friend WithEvents Label_Benutzer_Label7 As Label
    Friend WithEvents ComboBox_Anzeige As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ButtonMenueSonstiges As Button
    Friend WithEvents Panel_Fiskal As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents Btn_statetest As Button
    Friend WithEvents Btn_EFSTAProtokoll As Button
    Friend WithEvents Btn_Echtsignatur As Button
    Friend WithEvents CheckBox_EFSTAverwenden As CheckBox
    Friend WithEvents Label8 As Label
    Friend WithEvents TextBox_Kassennummer As TextBox
End Class
