' Edits a RectangleTemplate in a modal form. ShowDialog loads its border size, size, location and
' colors into the inputs, shows the form, and writes the edited values back through the ByRef
' argument only on OK. Each color panel's BackColor holds its color, which is changed through a
' color picker.
Namespace ImageBase64
Public Class RectangleEditor

    Public Overloads Function ShowDialog(ByRef ResultData As RectangleTemplate) As DialogResult
        ' Maximums are raised first because assigning a NumericUpDown Value above its Maximum
        ' (default 100) throws.
        numWidth.Maximum = Integer.MaxValue
        numHeight.Maximum = Integer.MaxValue
        numX.Maximum = Integer.MaxValue
        numY.Maximum = Integer.MaxValue


        numBorderSize.Value = ResultData.BorderSize
        numWidth.Value = ResultData.Size.Width
        numHeight.Value = ResultData.Size.Height
        numX.Value = ResultData.Location.X
        numY.Value = ResultData.Location.Y

        pnlFillColor.BackColor = ResultData.BackColor
        pnlBorderColor.BackColor = ResultData.BorderColor
        ' Any close other than OK leaves ResultData unchanged and is reported as Cancel.
        If Not MyBase.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return Windows.Forms.DialogResult.Cancel
        End If
        'update resultdata
        ResultData.BorderSize = Convert.ToInt32(numBorderSize.Value)

        ResultData.Size = New Size(Convert.ToInt32(numWidth.Value), Convert.ToInt32(numHeight.Value))
        ResultData.Location = New Point(Convert.ToInt32(numX.Value), Convert.ToInt32(numY.Value))
        ResultData.BackColor = pnlFillColor.BackColor
        ResultData.BorderColor = pnlBorderColor.BackColor

        Return Windows.Forms.DialogResult.OK

    End Function

    Private Sub RectangleEditor_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub ColorPanel_Click(sender As Object, e As EventArgs) Handles pnlBorderColor.Click, pnlFillColor.Click
        Dim pnl As Panel = sender
        Using frm As New ColorDialog()
            frm.Color = pnl.BackColor
            ' Cancelling the picker keeps the panel's previous color.
            If Not frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return
            End If
            pnl.BackColor = frm.Color
        End Using

    End Sub
End Class
End Namespace
