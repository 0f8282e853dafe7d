''' <summary>
''' Yes/No dialog that records the clicked answer in the shared OwnDialogResult before closing, so
''' callers read that value rather than the form's DialogResult; loading rounds both buttons.
''' </summary>
Public Class FRM_MessageBoxOwn

    Private Sub ButtonNein_Click(sender As Object, e As EventArgs) Handles ButtonNein.Click
        OwnDialogResult = DialogResult.No
        Me.Close()
    End Sub

    Private Sub ButtonJa_Click(sender As Object, e As EventArgs) Handles ButtonJa.Click
        OwnDialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub FRM_MessageBoxOwn_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Call RoundButton(ButtonNein, " ", " ")
        Call RoundButton(ButtonJa, " ", " ")

    End Sub
End Class
