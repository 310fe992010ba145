Namespace ImageBase64
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextEditor
    Inherits PriteMex.UI.WinSkinV2MkII

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FlatButton1 = New PriteMex.UI.Controls.FlatButton()
        Me.FlatButton2 = New PriteMex.UI.Controls.FlatButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbFontFamily = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numFontSize = New System.Windows.Forms.NumericUpDown()
        Me.swBold = New PriteMex.UI.Controls.Switchbox()
        Me.swItalic = New PriteMex.UI.Controls.Switchbox()
        Me.swStriked = New PriteMex.UI.Controls.Switchbox()
        Me.swUnderline = New PriteMex.UI.Controls.Switchbox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlColor = New System.Windows.Forms.Panel()
        CType(Me.numFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FlatButton1
        '
        Me.FlatButton1.AddedBy = PriteMex.UI.Controls.FlatButton.AddMode.User
        Me.FlatButton1.BorderSize = 0
        Me.FlatButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.FlatButton1.Location = New System.Drawing.Point(12, 180)
        Me.FlatButton1.Name = "FlatButton1"
        Me.FlatButton1.Size = New System.Drawing.Size(130, 23)
        Me.FlatButton1.TabIndex = 12
        Me.FlatButton1.Text = "Cancel"
        Me.FlatButton1.TransparencyEnabled = False
        Me.FlatButton1.UseVisualStyleBackColor = True
        '
        'FlatButton2
        '
        Me.FlatButton2.AddedBy = PriteMex.UI.Controls.FlatButton.AddMode.User
        Me.FlatButton2.BorderSize = 0
        Me.FlatButton2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.FlatButton2.Location = New System.Drawing.Point(192, 180)
        Me.FlatButton2.Name = "FlatButton2"
        Me.FlatButton2.Size = New System.Drawing.Size(130, 23)
        Me.FlatButton2.TabIndex = 13
        Me.FlatButton2.Text = "Accept"
        Me.FlatButton2.TransparencyEnabled = False
        Me.FlatButton2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Text"
        '
        'txtText
        '
        Me.txtText.AcceptsReturn = True
        Me.txtText.Location = New System.Drawing.Point(77, 12)
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(245, 46)
        Me.txtText.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Font"
        '
        'cmbFontFamily
        '
        Me.cmbFontFamily.Location = New System.Drawing.Point(77, 64)
        Me.cmbFontFamily.Name = "cmbFontFamily"
        Me.cmbFontFamily.Size = New System.Drawing.Size(150, 21)
        Me.cmbFontFamily.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(233, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Size"
        '
        'numFontSize
        '
        Me.numFontSize.Location = New System.Drawing.Point(265, 64)
        Me.numFontSize.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numFontSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFontSize.Name = "numFontSize"
        Me.numFontSize.Size = New System.Drawing.Size(57, 20)
        Me.numFontSize.TabIndex = 5
        Me.numFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'swBold
        '
        Me.swBold.Location = New System.Drawing.Point(12, 90)
        Me.swBold.Name = "swBold"
        Me.swBold.Size = New System.Drawing.Size(150, 26)
        Me.swBold.TabIndex = 6
        Me.swBold.Text = "Bold"
        '
        'swItalic
        '
        Me.swItalic.Location = New System.Drawing.Point(172, 90)
        Me.swItalic.Name = "swItalic"
        Me.swItalic.Size = New System.Drawing.Size(150, 26)
        Me.swItalic.TabIndex = 7
        Me.swItalic.Text = "Italic"
        '
        'swStriked
        '
        Me.swStriked.Location = New System.Drawing.Point(12, 120)
        Me.swStriked.Name = "swStriked"
        Me.swStriked.Size = New System.Drawing.Size(150, 26)
        Me.swStriked.TabIndex = 8
        Me.swStriked.Text = "Striked"
        '
        'swUnderline
        '
        Me.swUnderline.Location = New System.Drawing.Point(172, 120)
        Me.swUnderline.Name = "swUnderline"
        Me.swUnderline.Size = New System.Drawing.Size(150, 26)
        Me.swUnderline.TabIndex = 9
        Me.swUnderline.Text = "Underline"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 154)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Color"
        '
        'pnlColor
        '
        Me.pnlColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColor.Location = New System.Drawing.Point(77, 152)
        Me.pnlColor.Name = "pnlColor"
        Me.pnlColor.Size = New System.Drawing.Size(49, 20)
        Me.pnlColor.TabIndex = 11
        '
        'TextEditor
        '
        Me.AcceptButton = Me.FlatButton2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderSize = 0
        Me.CancelButton = Me.FlatButton1
        Me.ClientSize = New System.Drawing.Size(334, 213)
        Me.Controls.Add(Me.pnlColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.swUnderline)
        Me.Controls.Add(Me.swStriked)
        Me.Controls.Add(Me.swItalic)
        Me.Controls.Add(Me.swBold)
        Me.Controls.Add(Me.numFontSize)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbFontFamily)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FlatButton2)
        Me.Controls.Add(Me.FlatButton1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "TextEditor"
        Me.Padding = New System.Windows.Forms.Padding(0)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TextEditor"
        CType(Me.numFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FlatButton1 As PriteMex.UI.Controls.FlatButton
    Friend WithEvents FlatButton2 As PriteMex.UI.Controls.FlatButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbFontFamily As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents swBold As PriteMex.UI.Controls.Switchbox
    Friend WithEvents swItalic As PriteMex.UI.Controls.Switchbox
    Friend WithEvents swStriked As PriteMex.UI.Controls.Switchbox
    Friend WithEvents swUnderline As PriteMex.UI.Controls.Switchbox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlColor As System.Windows.Forms.Panel
End Class
End Namespace
