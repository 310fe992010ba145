Namespace ImageBase64
''' <summary>
''' Edits a TextTemplate in place. ShowDialog copies the element into the controls and shows the
''' form modally. It copies the controls back only when the form closes with OK.
''' </summary>
Public Class TextEditor

    Public Overloads Function ShowDialog(ByRef ResultData As TextTemplate) As DialogResult
        ' The font list is filled before the family text is set, so the stored family can match an
        ' entry of the list.
        cmbFontFamily.Items.AddRange(FontFamily.Families.Select(Function(f) f.Name).ToArray())
        txtText.Text = ResultData.Text
        cmbFontFamily.Text = ResultData.FontFamily
        ' The stored size must lie within the control's Minimum and Maximum, because NumericUpDown
        ' throws for a value outside them.
        numFontSize.Value = ResultData.FontSize
        swBold.Checked = ResultData.Bold
        swItalic.Checked = ResultData.Italic
        swStriked.Checked = ResultData.Striked
        swUnderline.Checked = ResultData.Underlined
        pnlColor.BackColor = ResultData.Color
        ' Any result but OK returns before the write-back, leaving ResultData unchanged.
        If Not MyBase.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return Windows.Forms.DialogResult.Cancel
        End If
        ResultData.FontFamily = cmbFontFamily.Text
        ' Convert.ToInt32 rounds a fractional decimal to the nearest whole number, with halves
        ' going to the even one: 10.5 becomes 10 and 11.5 becomes 12.
        ResultData.FontSize = Convert.ToInt32(numFontSize.Value)
        ResultData.Bold = swBold.Checked
        ResultData.Italic = swItalic.Checked
        ResultData.Striked = swStriked.Checked
        ResultData.Underlined = swUnderline.Checked
        ResultData.Color = pnlColor.BackColor
        ' Text goes last: setting it measures the element with the new font.
        ResultData.Text = txtText.Text

        Return Windows.Forms.DialogResult.OK
    End Function

    ''' <summary>
    ''' The panel's back colour holds the edited colour. The colour dialog starts from it and
    ''' replaces it only when the user presses OK.
    ''' </summary>
    Private Sub pnlColor_Click(sender As Object, e As EventArgs) Handles pnlColor.Click
        Using frm As New ColorDialog With {.Color = pnlColor.BackColor}
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then pnlColor.BackColor = frm.Color
        End Using
    End Sub
End Class
End Namespace
