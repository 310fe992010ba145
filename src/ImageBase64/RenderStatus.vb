' Fills ListBox1 with the given messages, then shows the form modally.
Namespace ImageBase64
Public Class RenderStatus
    Public Function ShowDialog(Messages As List(Of String)) As DialogResult
        ListBox1.Items.AddRange(Messages.ToArray)
        Return MyBase.ShowDialog()
    End Function

End Class
End Namespace
