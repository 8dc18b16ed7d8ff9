''' <summary>
''' Shows the license text from the CMLSLicense object in _lic when the form loads, so _lic must be
''' set before the form is shown. Apply passes non-empty text to WriteLicense and closes with OK,
''' and Cancel closes with Cancel.
''' </summary>
Public Class FormLicense
    Public _lic As CMLSLicense

    Private Sub FormLicense_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        '/// Show Existing License.
        txtLicense.Text = _lic.LicenseText
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnApply_Click(sender As Object, e As System.EventArgs) Handles btnApply.Click
        If txtLicense.Text.Length() <= 0 Then
            MsgBox("Please enter the license in the text box below")
            Exit Sub
        End If
        '/// Write the license to the file
        _lic.WriteLicense(txtLicense.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
