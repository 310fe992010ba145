Namespace ImageBase64
''' <summary>
''' Edits the five text fields of a QRvCardTemplate in place. It fills the text boxes, shows the
''' form modally and writes the fields back only when the form closes with OK.
''' </summary>
Public Class vCardEditor

    Public Overloads Function ShowDialog(ByRef ResultData As QRvCardTemplate) As DialogResult
        txtName.Text = ResultData.Name
        txtEmail.Text = ResultData.Email
        txtPhone.Text = ResultData.Phone
        txtAddress.Text = ResultData.Address
        txtOrganization.Text = ResultData.Organization
        ' Any result but OK returns before the write-back, leaving ResultData unchanged.
        If Not MyBase.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return Windows.Forms.DialogResult.Cancel
        End If
        ' A text box gives back an empty string for a field that was Nothing, so accepting turns
        ' unset fields into empty strings.
        ResultData.Name = txtName.Text
        ResultData.Email = txtEmail.Text
        ResultData.Phone = txtPhone.Text
        ResultData.Address = txtAddress.Text
        ResultData.Organization = txtOrganization.Text

        Return Windows.Forms.DialogResult.OK
    End Function

End Class
End Namespace
