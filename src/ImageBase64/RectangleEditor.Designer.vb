Namespace ImageBase64
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RectangleEditor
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
        Me.numX = New System.Windows.Forms.NumericUpDown()
        Me.pnlFillColor = New System.Windows.Forms.Panel()
        Me.numY = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pnlBorderColor = New System.Windows.Forms.Panel()
        Me.numBorderSize = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        CType(Me.numX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBorderSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FlatButton1
        '
        Me.FlatButton1.AddedBy = PriteMex.UI.Controls.FlatButton.AddMode.User
        Me.FlatButton1.BorderSize = 0
        Me.FlatButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.FlatButton1.Location = New System.Drawing.Point(12, 90)
        Me.FlatButton1.Name = "FlatButton1"
        Me.FlatButton1.Size = New System.Drawing.Size(130, 23)
        Me.FlatButton1.TabIndex = 2
        Me.FlatButton1.Text = "Cancel"
        Me.FlatButton1.TransparencyEnabled = False
        Me.FlatButton1.UseVisualStyleBackColor = True
        '
        'FlatButton2
        '
        Me.FlatButton2.AddedBy = PriteMex.UI.Controls.FlatButton.AddMode.User
        Me.FlatButton2.BorderSize = 0
        Me.FlatButton2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.FlatButton2.Location = New System.Drawing.Point(192, 90)
        Me.FlatButton2.Name = "FlatButton2"
        Me.FlatButton2.Size = New System.Drawing.Size(130, 23)
        Me.FlatButton2.TabIndex = 3
        Me.FlatButton2.Text = "Accept"
        Me.FlatButton2.TransparencyEnabled = False
        Me.FlatButton2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(130, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "X"
        '
        'numX
        '
        Me.numX.Location = New System.Drawing.Point(150, 12)
        Me.numX.Name = "numX"
        Me.numX.Size = New System.Drawing.Size(47, 20)
        Me.numX.TabIndex = 5
        Me.numX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlFillColor
        '
        Me.pnlFillColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFillColor.Location = New System.Drawing.Point(273, 12)
        Me.pnlFillColor.Name = "pnlFillColor"
        Me.pnlFillColor.Size = New System.Drawing.Size(49, 20)
        Me.pnlFillColor.TabIndex = 6
        '
        'numY
        '
        Me.numY.Location = New System.Drawing.Point(150, 38)
        Me.numY.Name = "numY"
        Me.numY.Size = New System.Drawing.Size(47, 20)
        Me.numY.TabIndex = 8
        Me.numY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(130, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Y"
        '
        'numHeight
        '
        Me.numHeight.Location = New System.Drawing.Point(77, 38)
        Me.numHeight.Name = "numHeight"
        Me.numHeight.Size = New System.Drawing.Size(47, 20)
        Me.numHeight.TabIndex = 12
        Me.numHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(33, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Height"
        '
        'numWidth
        '
        Me.numWidth.Location = New System.Drawing.Point(77, 12)
        Me.numWidth.Name = "numWidth"
        Me.numWidth.Size = New System.Drawing.Size(47, 20)
        Me.numWidth.TabIndex = 10
        Me.numWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(36, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Width"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(221, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Fill Color"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(202, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Border Color"
        '
        'pnlBorderColor
        '
        Me.pnlBorderColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBorderColor.Location = New System.Drawing.Point(273, 64)
        Me.pnlBorderColor.Name = "pnlBorderColor"
        Me.pnlBorderColor.Size = New System.Drawing.Size(49, 20)
        Me.pnlBorderColor.TabIndex = 14
        '
        'numBorderSize
        '
        Me.numBorderSize.Location = New System.Drawing.Point(77, 64)
        Me.numBorderSize.Name = "numBorderSize"
        Me.numBorderSize.Size = New System.Drawing.Size(47, 20)
        Me.numBorderSize.TabIndex = 17
        Me.numBorderSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Border size"
        '
        'RectangleEditor
        '
        Me.AcceptButton = Me.FlatButton2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderSize = 0
        Me.CancelButton = Me.FlatButton1
        Me.ClientSize = New System.Drawing.Size(334, 123)
        Me.Controls.Add(Me.numBorderSize)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.pnlBorderColor)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.numHeight)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.numWidth)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.numY)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pnlFillColor)
        Me.Controls.Add(Me.numX)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FlatButton2)
        Me.Controls.Add(Me.FlatButton1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "RectangleEditor"
        Me.Padding = New System.Windows.Forms.Padding(0)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "RectangleEditor"
        Me.Controls.SetChildIndex(Me.FlatButton1, 0)
        Me.Controls.SetChildIndex(Me.FlatButton2, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.numX, 0)
        Me.Controls.SetChildIndex(Me.pnlFillColor, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.numY, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.numWidth, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.numHeight, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.pnlBorderColor, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.numBorderSize, 0)
        CType(Me.numX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBorderSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FlatButton1 As PriteMex.UI.Controls.FlatButton
    Friend WithEvents FlatButton2 As PriteMex.UI.Controls.FlatButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numX As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlFillColor As System.Windows.Forms.Panel
    Friend WithEvents numY As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pnlBorderColor As System.Windows.Forms.Panel
    Friend WithEvents numBorderSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
End Namespace
