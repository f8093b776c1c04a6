''' <summary>
''' Implements a dialog that collects an administrator password and a hint. OK stores the trimmed
''' values and closes the dialog with DialogResult.OK, after which the caller reads them through
''' getPassword and getHint. Cancel clears both values.
''' </summary>
Public Class password_admin

    ''' <summary>
    ''' Stays empty until OK passes validation, and is reset to empty by Cancel.
    ''' </summary>
    Private password As String = ""
    Private hint As String = ""

    Public Function getPassword() As String
        Return password
    End Function

    Public Function getHint() As String
        Return hint
    End Function

    ''' <summary>
    ''' Checks run in this order: password, confirmation, hint, then the match. The first failure
    ''' shows a message, focuses the field and returns without storing anything, leaving the
    ''' dialog open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If TextBox_password.Text.Trim = String.Empty Then
            MessageBox.Show("Please fill in password.", "INFOMATO Administrator Passwordt", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox_password.Focus()
            Return
        End If

        If TextBox_ConfirmPassword.Text.Trim = String.Empty Then
            MessageBox.Show("Please confirm password.", "INFOMATO Administrator Passwordt", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox_ConfirmPassword.Focus()
            Return
        End If

        If TextBox_hint.Text.Trim = String.Empty Then
            MessageBox.Show("Please enter a hint for the password.", "INFOMATO Administrator Passwordt", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox_hint.Focus()
            Return
        End If

        ' Both sides are trimmed before comparing, so "abc " and "abc" count as a match.
        If TextBox_password.Text.Trim <> TextBox_ConfirmPassword.Text.Trim Then
            MessageBox.Show("The password dose not match its confirmation." & vbCrLf & "Please try again.", "INFOMATO Administrator Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TextBox_password.Focus()
            Return
        End If

        ' The stored values are trimmed, so surrounding spaces entered in the boxes are not kept.
        password = TextBox_password.Text.Trim
        hint = TextBox_hint.Text.Trim

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult to OK and then clears the fields, so the getters return
    ''' empty strings after a cancel.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
        password = ""
        hint = ""
    End Sub
End Class
