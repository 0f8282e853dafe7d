''' <summary>
''' Numeric keypad dialog for entering a code. Digit buttons and typed digits append to the shared
''' GlobalNummernEingabe string, while Label_Eingabe shows only one asterisk per digit, built by
''' Sterne. Load and the delete button both clear the entry and the label together, so the two
''' always match in length. The OK button and the Enter key close the form, and the digits stay in
''' GlobalNummernEingabe rather than in any control, so they remain after Close.
''' </summary>
Public Class FRM_Codebox
  ''' <summary>
  ''' Closing leaves GlobalNummernEingabe exactly as entered, with no check of its length or content
  ''' here.
  ''' </summary>
  Private Sub Button_ok_Click(sender As Object, e As EventArgs) Handles Button_ok.Click
    Me.Close()
  End Sub

  Private Sub FRM_Codebox_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    ' Resetting on every load means an entry from an earlier showing of the dialog never carries
    ' over.
    Label_Eingabe.Text = ""
    GlobalNummernEingabe = ""

    ' RoundButton is applied to OK, delete and all ten digit buttons, each with the same two
    ' single-space arguments.
    RoundButton(Button_ok, " ", " ")

    Call RoundButton(Button_loeschen, " ", " ")
    Call RoundButton(Button_0, " ", " ")
    Call RoundButton(Button_1, " ", " ")
    Call RoundButton(Button_2, " ", " ")
    Call RoundButton(Button_3, " ", " ")
    Call RoundButton(Button_4, " ", " ")
    Call RoundButton(Button_5, " ", " ")
    Call RoundButton(Button_6, " ", " ")
    Call RoundButton(Button_7, " ", " ")
    Call RoundButton(Button_8, " ", " ")
    Call RoundButton(Button_9, " ", " ")

  End Sub

  ''' <summary>
  ''' Clears the whole entry at once, since there is no single-digit backspace.
  ''' </summary>
  Private Sub Button_loeschen_Click(sender As Object, e As EventArgs) Handles Button_loeschen.Click
    Label_Eingabe.Text = ""
    GlobalNummernEingabe = ""
  End Sub

  Private Sub Button_0_Click(sender As Object, e As EventArgs) Handles Button_0.Click

    ' Digits are joined as text, so leading zeros are kept: pressing 0 then 7 gives "07", not 7.
    GlobalNummernEingabe = GlobalNummernEingabe & "0"
    ' The label is rebuilt from the full entry each time, so it never shows the digits themselves.
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)

  End Sub
  Private Sub Button_1_Click(sender As Object, e As EventArgs) Handles Button_1.Click

    GlobalNummernEingabe = GlobalNummernEingabe & "1"
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)

  End Sub
  Private Sub Button_2_Click(sender As Object, e As EventArgs) Handles Button_2.Click

    GlobalNummernEingabe = GlobalNummernEingabe & "2"
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)

  End Sub
  Private Sub Button_3_Click(sender As Object, e As EventArgs) Handles Button_3.Click

    GlobalNummernEingabe = GlobalNummernEingabe & "3"
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)

  End Sub
  Private Sub Button_4_Click(sender As Object, e As EventArgs) Handles Button_4.Click

    GlobalNummernEingabe = GlobalNummernEingabe & "4"
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)

  End Sub
  Private Sub Button_5_Click(sender As Object, e As EventArgs) Handles Button_5.Click

    GlobalNummernEingabe = GlobalNummernEingabe & "5"
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)

  End Sub
  Private Sub Button_6_Click(sender As Object, e As EventArgs) Handles Button_6.Click

    GlobalNummernEingabe = GlobalNummernEingabe & "6"
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)

  End Sub
  Private Sub Button_7_Click(sender As Object, e As EventArgs) Handles Button_7.Click

    GlobalNummernEingabe = GlobalNummernEingabe & "7"
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)

  End Sub
  Private Sub Button_8_Click(sender As Object, e As EventArgs) Handles Button_8.Click

    GlobalNummernEingabe = GlobalNummernEingabe & "8"
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)

  End Sub
  Private Sub Button_9_Click(sender As Object, e As EventArgs) Handles Button_9.Click

    GlobalNummernEingabe = GlobalNummernEingabe & "9"
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)
  End Sub

  Private Sub FRM_Codebox_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

  End Sub
  ''' <summary>
  ''' KeyPreview is on, so this handler sees keys before the focused button does. Enter closes the
  ''' dialog; a digit is appended to the entry, every other key is ignored.
  ''' </summary>
  Private Sub FRM_Codebox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress

    ' ChrW(Keys.Enter) is character 13, the carriage return that KeyPress reports for Enter.
    If e.KeyChar = ChrW(Keys.Enter) Then
      Me.Close()
      Exit Sub
    End If
    If Not Char.IsDigit(e.KeyChar) Then Exit Sub

    ' Typed digits follow the same append-and-mask path as the on-screen buttons.
    GlobalNummernEingabe = GlobalNummernEingabe & e.KeyChar
    Label_Eingabe.Text = Sterne(GlobalNummernEingabe)

  End Sub

  ''' <summary>
  ''' Returns one asterisk per character, so "4711" gives "****". An empty input skips the loop and
  ''' returns "".
  ''' </summary>
  Function Sterne(Inhalt As String) As String
    Dim ret As String = ""
    Dim i As Integer
    For i = 1 To Inhalt.Length
      ret = ret & "*"
    Next
    Return ret
  End Function

End Class
