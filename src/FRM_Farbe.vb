''' <summary>
''' Color picker form with six panels: a click on a panel stores its BackColor in GlobalColor and
''' closes the form, each panel is painted through FarbVerlauf, and on load each panel is passed to
''' RoundTextBoxen.
''' </summary>
Public Class FRM_Farbe
    Private Sub Panel_Farbe1_Click(sender As Object, e As EventArgs) Handles Panel_Farbe1.Click, Panel_Farbe2.Click, Panel_Farbe3.Click, Panel_Farbe4.Click, Panel_Farbe5.Click, Panel_Farbe6.Click
        ' The sender is whichever of the six panels was clicked, so one handler serves them all;
        ' GlobalColor is set before Close, so it already holds the choice when the form closes.
        GlobalColor = CType(sender, Panel).BackColor
        Me.Close()
    End Sub


    Private Sub Panel_Farbe1_Paint(sender As Object, e As PaintEventArgs) Handles Panel_Farbe1.Paint, Panel_Farbe2.Paint, Panel_Farbe3.Paint, Panel_Farbe4.Paint, Panel_Farbe5.Paint, Panel_Farbe6.Paint
        ' Runs on every repaint of any of the six panels.
        FarbVerlauf(CType(sender, Panel), e)
    End Sub

    Private Sub FRM_Farbe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RoundTextBoxen(Panel_Farbe1)
        RoundTextBoxen(Panel_Farbe2)
        RoundTextBoxen(Panel_Farbe3)
        RoundTextBoxen(Panel_Farbe4)
        RoundTextBoxen(Panel_Farbe5)
        RoundTextBoxen(Panel_Farbe6)
    End Sub
End Class
