''' <summary>
''' Turns off the automatic save-changes prompt when the form loads, and closes the form with an OK
''' result when the OK button is clicked.
''' </summary>
Public Class ChildForm2

    Private Sub ChildForm2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.AutoShowSaveChangesMessage = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
