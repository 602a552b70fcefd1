''' <summary>
''' The registration form: tells the user how many trial days are left, or that the trial is over.
''' It accepts no key.
''' </summary>
Public Class tfr
    Inherits Form

    Friend WithEvents lblTrial As New Label
    Friend WithEvents btnOK As New Button

    Public Sub New()
        Text = "Registration"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(320, 110)

        If t.lZileramase < 1 Then
            lblTrial.Text = "The 30-day trial period is over."
        Else
            lblTrial.Text = "Trial version: " & t.lZileramase.ToString & " day(s) left of the 30-day trial."
        End If
        lblTrial.SetBounds(12, 12, 296, 50)

        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(233, 72, 75, 26)

        Controls.Add(lblTrial)
        Controls.Add(btnOK)
        AcceptButton = btnOK
        CancelButton = btnOK
    End Sub
End Class
