''' <summary>
''' A dialog that turns a trial request or a code into the add-in's licence: Evaluate copies
''' GlobalClass's answer into Globals.ThisAddIn.Licensed, Register sets it only on success, and
''' either closes the form only when licensed, so a refusal leaves it open.
''' </summary>
Public Class frmRegistration

    Private Sub Evaluate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Evaluate.Click
        Globals.ThisAddIn.Licensed = GlobalClass.EvaluationChecked(txtName.Text, txtEmail.Text, txtContact.Text, txtCountry.Text)
        If Globals.ThisAddIn.Licensed Then Me.Close()
    End Sub

    Private Sub Register_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Register.Click
        If GlobalClass.RegisterME(txtCode.Text, txtName.Text, txtEmail.Text, txtContact.Text, txtCountry.Text) Then
            Globals.ThisAddIn.Licensed = True
            Me.Close()
        End If
    End Sub
End Class
